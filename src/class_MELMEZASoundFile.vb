Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.IO.Ports
Imports System.Math
Imports Ionic.Zip

''' <summary>
''' Holds a sound file as hexadecimal characters, two per byte with the high nibble first, plus the
''' engine type, trolley flag and board memory size worked out from it.
''' </summary>
Public Class class_MELMEZASoundFile
#Region "Declarations"
    Public m_fileEngineType As String       'Holds decoded engine type information
    Public m_fileTrolley As Boolean         'Indicates if Trolley sounds in all modes
    Public m_startCharAddress As Integer = 0 'Start address for DCS Loader commands
    Public m_maxCharAddress As Integer = 67108863  'Maximum allowable character address based on sound file size
    ''' <summary>
    ''' Sized once, when the object is built, from the value m_maxCharAddress has at that moment:
    ''' 67108864 characters, which is room for 33554432 bytes. It must stay declared after
    ''' m_maxCharAddress. Later changes to m_maxCharAddress do not resize it.
    ''' </summary>
    Public m_dataCharSet(m_maxCharAddress) As Char     'List to hold intermediate character value for HEX file translations
    Public m_fileMemorySize As String = Nothing     'Amount of memory installed on the sound module
    Public m_fileContentsLength As Integer = 0  'Length in bytes of the sound file contents
    Public m_HO_D As Boolean = False 'Indicates file is for one of the HO Diesels
    Public m_HO_S As Boolean = False 'Indicates file is for one of the HO Steamers excluding the PS3 O # 3641163
    Public m_3V_O_G As Boolean = False  'Indicates file is for one of the 3 Volt Sounds
    Public m_5V_O As Boolean = False    'Indicates file is for one of the 5 volt sounds
    Public m_PS3 As Boolean = False     'Indicates file is for the PS3 O # 3641163
#End Region
#Region "Character Operations"
    Public Sub New()
        Me.m_startCharAddress = 0

        'Initialize all the CharSet to F's for use in padding sound files
        For x As Integer = 0 To Me.m_dataCharSet.Length - 1
            ' Positions past the converted file keep F, so each unused byte reads as FF.
            Me.m_dataCharSet(x) = "F"c
        Next
    End Sub
    ''' <summary>
    ''' index is a character (nibble) position, so byte n is at 2n and 2n+1. Only the bits in
    ''' bitMask change.
    ''' </summary>
    Public Sub ModifySoundFileBit(ByVal index As Integer, ByVal bitMask As Byte, ByVal bitTruthValue As Boolean)
        Dim s As String
        Dim b As Byte
        Dim m As Byte = 255
        Dim complementMask As Byte
        Dim charByte As Char

        Try

            'We need to first zero that bit in the byte and then OR in a new value if indicated
            complementMask = CByte(m - bitMask)     'Subtract the starting mask from 255 to get the values to zero the bits in the nybble

            'First get the relative byte we are modifying
            charByte = Me.m_dataCharSet(index)

            ' For example, "A" becomes "&H0A", which is 10.
            b = CByte(Val("&H0" & charByte))    'Take the HEX character and make it in integer we can use...

            'Zero out the bits in the nibbles as specified by the mask...
            b = CByte(b And complementMask)

            'OR in the switch for the bit only if specified
            If bitTruthValue Then
                b = CByte(b Or bitMask)
            End If

            'Now write the new  nibble back into the character array based on original bit index passed
            s = Hex(b)
            ' Hex of 0 to 15 is always one uppercase character, the same form ConvertFile writes.
            Me.m_dataCharSet(index) = s.ToCharArray()(0)

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - ModifySoundFileBit()" & vbCrLf & ex.Message)
        End Try

    End Sub
#End Region
#Region "File Operations"
    ''' <summary>
    ''' Reads the whole file. It throws if the file is under 32768 bytes, and that check also keeps
    ''' offsets 34, 35 and 6428 to 6431 in range.
    ''' </summary>
    Public Sub ConvertFile(ByVal FileName As String)
        Dim ByteArray() As Byte
        Dim data(2) As Byte
        Dim temp(4) As Byte
        Dim byteBuffer As Byte
        Dim dataIndex As Integer = 0
        Dim x As Integer = 0

        'Read in the entire file content
        ByteArray = My.Computer.FileSystem.ReadAllBytes(FileName)

        'If the file is less than 32K, then we owe the user an error message...
        If ByteArray.Length < 32768 Then
            Throw New ApplicationException("File size incorrect")
        End If

        'Clear the engine truth values out for our return
        'next we need to determine which engine file we have lets parse a few bytes in our data

        m_HO_D = False
        m_HO_S = False
        m_3V_O_G = False
        m_5V_O = False
        m_PS3 = False

        'Copy a few identifying bytes from our file contents
        data(0) = ByteArray(34)
        data(1) = ByteArray(35)
        temp(0) = ByteArray(6428)
        temp(1) = ByteArray(6429)
        temp(2) = ByteArray(6430)
        ' Order matters: bit 2 of byte 6431 is tested before bit &H20 of byte 34, and 5V is the
        ' fallback. Exactly one flag ends up set.
        temp(3) = ByteArray(6431)

        'Need to differentiate between the 3591/3611 and the 3641 3 V files (HO Diesel Quick vs PS3 O # 3641163)
        If ((temp(3) And &H4) <> 0) And (((data(1) And &H7) = 5)) Then
            'Local master file test #3591 for Quick Start, HO Diesel sound file #3
            m_HO_D = True
        ElseIf ((temp(3) And &H4) <> 0) And (((data(1) And &H7) = 0)) Then
            'Local master file test for DCS ES Quick 3611 HO Steamer sound file
            m_HO_S = True
        ElseIf ((temp(0) And &H20) <> 0) And ((data(0) And &H20) <> 0) Then
            'File is DCS Quick 2v UP/DN
            m_PS3 = True
        ElseIf ((data(0) And &H20) <> 0) Then
            'File is 3 Volt Number 3611 (HO Steamer or G Scale) sound file
            m_3V_O_G = True
        Else
            'Call it a 5 volt file by default
            m_5V_O = True
        End If

        'Next set the string identifier for main form use
        'Set the engine type before we exit
        Me.m_fileEngineType = "Unknown"
        ' Because one flag is always set above, "Unknown" never survives ConvertFile.
        If m_HO_D Then
            Me.m_fileEngineType = "HO Diesel"
        ElseIf m_HO_S Then
            Me.m_fileEngineType = "HO Steam"
        ElseIf m_3V_O_G Then
            Me.m_fileEngineType = "3V O/G"
        ElseIf m_5V_O Then
            Me.m_fileEngineType = "5V"
        ElseIf m_PS3 Then
            Me.m_fileEngineType = "PS3 O"
        End If

        'Set trolley toggle from the file contents
        Me.m_fileTrolley = CBool(ByteArray(34) And &H4)

        'Convert the contents of the file into characters
        Try
            For x = 0 To ByteArray.Length - 1
                'Convert the bytes in each file into character Hex values
                byteBuffer = CByte((ByteArray(x) And &HF0) >> 4)
                ' Adding &H30 turns 0 to 9 into "0" to "9", and adding &H37 turns 10 to 15 into
                ' "A" to "F". For example, byte &H3C becomes "3" then "C".
                Me.m_dataCharSet(dataIndex) = Chr(IIf(byteBuffer >= &HA, byteBuffer + &H37, byteBuffer + &H30))
                dataIndex += 1

                byteBuffer = CByte(ByteArray(x) And &HF)
                Me.m_dataCharSet(dataIndex) = Chr(IIf(byteBuffer >= &HA, byteBuffer + &H37, byteBuffer + &H30))
                dataIndex += 1
            Next
        Catch ex As Exception
            ' The error is only shown; the characters written so far stay, and the length and
            ' memory size are still set.
            MsgBox(ex.Message)
        End Try

        ' The board is the smallest of 1, 2, 4, 8 or 16 MB that holds the file, with an exact
        ' power of two fitting its own size. m_maxCharAddress becomes 2 × board bytes − 2; for
        ' example, 8 MB (8388608 bytes) gives 16777214, the first character of the last byte.
        Me.m_fileContentsLength = ByteArray.Length

        'Set the memory size based on the binary file length...

        If ByteArray.Length > &H800000 Then
            'Memory size greater than 8 MB, must be a 16 MB board
            m_maxCharAddress = 33554430
            m_fileMemorySize = "16 MB"
        ElseIf ByteArray.Length > &H400000 Then
            'Memory size greater than 4 MB, must be a 8 MB board
            m_maxCharAddress = 16777214
            m_fileMemorySize = "8 MB"
        ElseIf ByteArray.Length > &H200000 Then
            'Memory size greater than 2 MB, must be a 4 MB board
            m_maxCharAddress = 8388606
            m_fileMemorySize = "4 MB"
        ElseIf ByteArray.Length > &H100000 Then
            'Memory size greater than 1 MB, must be a 2 MB board
            m_maxCharAddress = 4194302
            m_fileMemorySize = "2 MB"
        Else
            'Memory size less than 1 MB, must be a 1 MB board
            m_maxCharAddress = 2097150
            m_fileMemorySize = "1 MB"
        End If
    End Sub
#End Region
End Class
