Imports System.IO.Ports

''' <summary>
''' The engine's memory and settings through the TIU at 57600 baud. Each command is one ASCII line
''' sent with a CR, and each reply is one line; a reply that succeeds ends in " okay". Engine memory
''' travels as hexadecimal characters, two per byte with the high nibble first.
''' Commands: Y1 (TIU search), H2/H3 (unlock), X0/X1 (scan), E (engines on the track), y (working
''' address), M1 (SCS mode), Q (quality), AL/AX (long/extended address support), T (engine type),
''' Z (memory size in MB), I (flash identity), R (read), K (erase sector), W (write),
''' e (EE word), and the plain settings s, v, aa, h, b, Lf, Lc, u4, F0.
''' </summary>
Public Class class_EngineSerialPort

    Public m_comPort As New SerialPort
    ''' <summary>
    ''' Sector 0 of the engine (16384 bytes) as hex characters: byte n at 2n and 2n+1.
    ''' </summary>
    Public m_byteCharArray(32767) As Char

    'Engine type flags, set by GetEngineType
    Public m_HO_S As Boolean = False
    Public m_3V_O_G As Boolean = False
    Public m_5V_O As Boolean = False
    Public m_PS3 As Boolean = False
    Public m_engineType As String = Nothing
    Public m_engineMemorySize As String = Nothing   '"1 MB" to "16 MB"
    Public m_maxCharAddress As Integer = 0          'First character of the engine's last byte

    Public m_TIUSupportsLongAddress As Boolean = False
    Public m_TIUSupportsExtendedAddress As Boolean = False
    Public m_TIU_UpdateRequired As Boolean = False

    'EIS (engine information structure): "EIS!", three header words (the last one the length of
    'the records), then records of a 2-byte tag, a 2-byte length and the value, little-endian.
    Public m_EIS_PRIMARY_BASE_ADDRESS As Integer = &H4000
    Public m_EIS_TPL_DSP As Integer = &H2002
    Public m_EIS_TPL_BOILER_FW As Integer = &H2003
    Public m_EISDSPAddress As String = Nothing      'Hex text
    Public m_EISBoilerAddress As String = Nothing   'Hex text
    Public m_EISBoilerMaxLength As Integer = 0

    'Records kept in sector 0, byte addresses
    Private Const ODOMETER_ADDRESS As Integer = 7616
    Private Const CHRONO_ADDRESS As Integer = 7624
    Public Const MFG_DATA_ADDRESS As Integer = 7634
    Public Const MFG_DATA_LENGTH As Integer = 262
    Public Const LOADER_DATA_ADDRESS As Integer = 7900  'Date 8, PC name 16, version 8, engine address 4
    Private Const CHECKSUM_ADDRESS As Integer = 16382    'Sum of sector 0's other bytes, low byte first
    Private Const READ_CHUNK As Integer = 4096

    Private m_engineAddress As String = "0000"

    Public Sub New()
        Dim i As Integer

        m_comPort.BaudRate = 57600
        m_comPort.ReadTimeout = 500

        For i = 0 To m_byteCharArray.Length - 1
            m_byteCharArray(i) = "F"c
        Next i
    End Sub

#Region "Commands"
    ''' <summary>
    ''' Sends a command line and returns the reply line, which must end with expectedEnd.
    ''' </summary>
    Public Function SendAndResponseLine(ByVal command As String, ByVal expectedEnd As String) As String
        Dim reply As String

        Try
            m_comPort.ReadExisting()
            m_comPort.WriteLine(command & vbCr)
            reply = m_comPort.ReadLine().Trim()
        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - SendAndResponseLine()" & vbCrLf & _
                                           "No reply to command " & command & ".  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

        If Not reply.EndsWith(expectedEnd) Then
            Throw New ApplicationException("Application Error #2 - SendAndResponseLine()" & vbCrLf & _
                                           "Incorrect reply to command " & command & ", expected '" & expectedEnd & "'." & vbCrLf & _
                                           "Received : " & reply)
        End If

        Return reply
    End Function

    ''' <summary>
    ''' The word after the command in a reply such as "Q 98 okay".
    ''' </summary>
    Private Function ReplyValue(ByVal command As String) As String
        Return SendAndResponseLine(command, " okay").Split(" "c)(1)
    End Function

    ''' <summary>
    ''' "Success" when the TIU answers Y1, "Need Password" when it is locked, else the reply.
    ''' </summary>
    Public Function CheckForY1EchoAndResponse() As String
        Dim reply As String = SendAndResponseLine("Y1", "")

        If reply = "Y1 okay" Then
            Return "Success"
        ElseIf reply = "Y1 locked" Then
            Return "Need Password"
        End If
        Return reply
    End Function

    ''' <summary>
    ''' H2 gives the seed ("H2 abcd okay"); H3 with the password must be echoed with " okay".
    ''' </summary>
    Public Sub UnlockTIUWithPassword()
        Dim reply As String = SendAndResponseLine("H2", " okay")
        Dim password As String = New class_TIUPassword().CalculatePassword(Mid(reply, reply.IndexOf("H2 ") + 4, 4))

        SendAndResponseLine("H3" & password, "H3" & password & " okay")
    End Sub

    ''' <summary>
    ''' Returns how many engines answer ("E 0005 0007 okay"); address gets the first one.
    ''' </summary>
    Public Function CheckForExistingEngines(ByRef address As String) As Integer
        Dim fields() As String = SendAndResponseLine("E", " okay").Split(" "c)

        If fields.Length > 2 Then
            address = fields(1)
            m_engineAddress = address
        End If
        Return fields.Length - 2
    End Function

    Public Sub SetSCSMode()
        SendAndResponseLine("M1", " okay")
    End Sub

    ''' <summary>
    ''' Track signal quality in percent.
    ''' </summary>
    Public Function CheckQuality() As Integer
        Return CInt(ReplyValue("Q"))
    End Function

    Public Sub TIULongAddressSupport()
        m_TIUSupportsLongAddress = (ReplyValue("AL") = "1")
    End Sub

    Public Sub TIUExtendedAddressSupport()
        m_TIUSupportsExtendedAddress = (ReplyValue("AX") = "1")
    End Sub

    ''' <summary>
    ''' Sets the type flags and name. HO and PS3 engines need a TIU with extended addressing.
    ''' </summary>
    Public Sub GetEngineType()
        Dim code As String = ReplyValue("T")

        m_HO_S = (code = "HOS")
        m_3V_O_G = (code = "3V")
        m_5V_O = (code = "5V")
        m_PS3 = (code = "PS3")
        Select Case code
            Case "HOS"
                m_engineType = "HO Steam"
            Case "3V"
                m_engineType = "3V O/G"
            Case "5V"
                m_engineType = "5V O"
            Case "PS3"
                m_engineType = "PS3 O"
            Case Else
                Throw New ApplicationException("Application Error #3 - GetEngineType()" & vbCrLf & _
                                               "Unknown engine type : " & code)
        End Select
        m_TIU_UpdateRequired = (m_HO_S Or m_PS3) And Not m_TIUSupportsExtendedAddress
    End Sub

    Public Sub EngineMemorySize()
        Dim megaBytes As Integer = CInt(ReplyValue("Z"))

        m_engineMemorySize = megaBytes.ToString & " MB"
        m_maxCharAddress = megaBytes * &H200000 - 2
    End Sub

    Public Sub Identify1MFlash()
        ReplyValue("I")
    End Sub

    Public Sub WriteHOEngineEEParameters(ByVal word As Integer, ByVal data As String)
        SendAndResponseLine("e" & Hex(word).PadLeft(2, "0"c) & data, " okay")
    End Sub
#End Region

#Region "Memory"
    ''' <summary>
    ''' Bottom-boot sector map: 16K, 8K, 8K, 32K, then 64K sectors. Returns the byte address.
    ''' </summary>
    Public Function ConvertSectorToAddress(ByVal sector As Integer) As Integer
        Select Case sector
            Case 0
                Return 0
            Case 1
                Return &H4000
            Case 2
                Return &H6000
            Case 3
                Return &H8000
            Case Else
                Return (sector - 3) * &H10000
        End Select
    End Function

    ''' <summary>
    ''' The last sector that holds file data.
    ''' </summary>
    Public Function GetFileDataMaxSector(ByVal fileLength As Integer) As Integer
        Dim sector As Integer = 0

        Do While ConvertSectorToAddress(sector + 1) < fileLength
            sector += 1
        Loop
        Return sector
    End Function

    ''' <summary>
    ''' Reads count bytes at address as hex text.
    ''' </summary>
    Private Function ReadHex(ByVal address As Integer, ByVal count As Integer) As String
        Dim reply As String = SendAndResponseLine("R" & Hex(address).PadLeft(6, "0"c) & Hex(count).PadLeft(6, "0"c), " okay")

        reply = reply.Substring(0, reply.Length - " okay".Length)
        If reply.Length <> count * 2 Then
            Throw New ApplicationException("Application Error #3 - ReadHex()" & vbCrLf & _
                                           "Incorrect data length, Expected : " & (count * 2).ToString & "  Got : " & reply.Length.ToString)
        End If
        Return reply
    End Function

    Private Function ReadSectorHex(ByVal sector As Integer) As String
        Dim address As Integer = ConvertSectorToAddress(sector)
        Dim endAddress As Integer = ConvertSectorToAddress(sector + 1)
        Dim data As New System.Text.StringBuilder

        Do While address < endAddress
            data.Append(ReadHex(address, Math.Min(READ_CHUNK, endAddress - address)))
            address += READ_CHUNK
        Loop
        Return data.ToString
    End Function

    ''' <summary>
    ''' Copies count bytes of engine memory into charSet at the same place.
    ''' </summary>
    Private Sub CopyFromEngine(ByVal address As Integer, ByVal count As Integer, ByVal charSet() As Char)
        ReadHex(address, count).CopyTo(0, charSet, address * 2, count * 2)
    End Sub

    Private Sub PutText(ByVal text As String, ByVal address As Integer, ByVal charSet() As Char)
        Dim i As Integer

        For i = 0 To text.Length - 1
            Hex(AscW(text.Chars(i)) And &HFF).PadLeft(2, "0"c).CopyTo(0, charSet, (address + i) * 2, 2)
        Next i
    End Sub

    Public Sub ReadDataBlock(ByVal address As Integer, ByVal size As Integer)
        CopyFromEngine(address, size, m_byteCharArray)
    End Sub

    ''' <summary>
    ''' Reads length bytes at address as text, one character a byte.
    ''' </summary>
    Public Sub ReadDataString(ByVal address As Integer, ByVal length As Integer, ByRef text As String)
        Dim data As String = ReadHex(address, length)
        Dim result As New System.Text.StringBuilder
        Dim i As Integer

        For i = 0 To length - 1
            result.Append(ChrW(CInt("&H" & data.Substring(i * 2, 2))))
        Next i
        text = result.ToString
    End Sub

    Public Sub TransferMfgData(ByVal charSet() As Char)
        CopyFromEngine(MFG_DATA_ADDRESS, MFG_DATA_LENGTH, charSet)
    End Sub

    Public Sub TransferOdometerData(ByVal charSet() As Char)
        CopyFromEngine(ODOMETER_ADDRESS, 8, charSet)
    End Sub

    Public Sub TransferChronoData(ByVal charSet() As Char)
        CopyFromEngine(CHRONO_ADDRESS, 8, charSet)
    End Sub

    ''' <summary>
    ''' Writes who loaded the engine: date, PC name, loader version and engine address.
    ''' </summary>
    Public Sub InsertLoaderData(ByVal charSet() As Char)
        PutText(Format(Now, "yy/MM/dd") & Environment.MachineName.PadRight(16).Substring(0, 16) & _
                Application.ProductVersion.PadRight(8).Substring(0, 8) & m_engineAddress, LOADER_DATA_ADDRESS, charSet)
    End Sub

    ''' <summary>
    ''' 16-bit sum of sector 0's bytes but the checksum itself, stored low byte first.
    ''' </summary>
    Public Sub CalculateChecksumData(ByVal charSet() As Char)
        Dim sum As Integer = 0
        Dim i As Integer

        For i = 0 To CHECKSUM_ADDRESS - 1
            sum = (sum + CInt("&H" & charSet(i * 2) & charSet(i * 2 + 1))) And &HFFFF
        Next i
        PutText(ChrW(sum And &HFF) & ChrW(sum >> 8), CHECKSUM_ADDRESS, charSet)
    End Sub

    ''' <summary>
    ''' Finds the record tagged tpl in the EIS at base: its address and size.
    ''' </summary>
    Public Sub ReadEISFields(ByVal base As Integer, ByVal tpl As Integer)
        Dim header As String = ReadHex(base, 16)
        Dim records As String
        Dim length, index, tag As Integer

        If header.Substring(0, 8) <> "45495321" Then
            Throw New ApplicationException("Application Error #3 - ReadEISFields()" & vbCrLf & "No EIS found at " & Hex(base))
        End If
        length = LittleEndian(header, 12, 4)
        records = ReadHex(base + 16, length)
        index = 0
        Do While index + 4 <= length
            tag = LittleEndian(records, index, 2)
            If tag = 0 Then Exit Do
            If tag = tpl Then
                If tpl = m_EIS_TPL_BOILER_FW Then
                    m_EISBoilerAddress = Hex(LittleEndian(records, index + 4, 4))
                    m_EISBoilerMaxLength = LittleEndian(records, index + 8, 4)
                Else
                    m_EISDSPAddress = Hex(LittleEndian(records, index + 4, 4))
                End If
                Exit Sub
            End If
            index += 4 + LittleEndian(records, index + 2, 2)
        Loop
        Throw New ApplicationException("Application Error #4 - ReadEISFields()" & vbCrLf & "EIS field " & Hex(tpl) & " not found.")
    End Sub

    Private Function LittleEndian(ByVal data As String, ByVal byteIndex As Integer, ByVal count As Integer) As Integer
        Dim value As Integer = 0
        Dim i As Integer

        For i = count - 1 To 0 Step -1
            value = (value << 8) Or CInt("&H" & data.Substring((byteIndex + i) * 2, 2))
        Next i
        Return value
    End Function

    ''' <summary>
    ''' Erases the sector (K) and reads it back: every byte must be FF.
    ''' </summary>
    Public Sub EraseAndVerifySector(ByVal sector As Integer)
        SendAndResponseLine("K" & Hex(ConvertSectorToAddress(sector)).PadLeft(6, "0"c), " okay")
        If ReadSectorHex(sector).Trim("F"c) <> "" Then
            Throw New ApplicationException("Application Error #3 - EraseAndVerifySector()" & vbCrLf & "Sector " & sector.ToString & " is not erased.")
        End If
    End Sub

    ''' <summary>
    ''' Starts writing a sector (W): startChar and charCount get the sector's place in charSet. A
    ''' sector whose data is all F needs no write when skipBlankSector is set: "Skipped".
    ''' </summary>
    Public Function SendWriteSectorCommand(ByVal sector As Integer, ByVal charSet() As Char, ByRef startChar As Integer, ByRef charCount As Integer, ByVal skipBlankSector As Boolean) As String
        Dim address As Integer = ConvertSectorToAddress(sector)
        Dim size As Integer = ConvertSectorToAddress(sector + 1) - address

        startChar = address * 2
        charCount = size * 2
        If skipBlankSector AndAlso New String(charSet, startChar, charCount).Trim("F"c) = "" Then
            Return "Skipped"
        End If
        SendAndResponseLine("W" & Hex(address).PadLeft(6, "0"c) & Hex(size).PadLeft(6, "0"c), " okay")
        Return "Success"
    End Function

    ''' <summary>
    ''' Reads the engine's reply once all of a sector's data is sent.
    ''' </summary>
    Public Sub CheckWriteSectorResponse()
        Dim reply As String

        Try
            reply = m_comPort.ReadLine().Trim()
        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - CheckWriteSectorResponse()" & vbCrLf & _
                                           "No reply to sector data.  Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & ex.Message)
        End Try
        If Not reply.EndsWith(" okay") Then
            Throw New ApplicationException("Application Error #2 - CheckWriteSectorResponse()" & vbCrLf & "Received : " & reply)
        End If
    End Sub

    Public Sub VerifyWriteSector(ByVal sector As Integer, ByVal charSet() As Char)
        Dim startChar As Integer = ConvertSectorToAddress(sector) * 2

        If ReadSectorHex(sector) <> New String(charSet, startChar, ConvertSectorToAddress(sector + 1) * 2 - startChar) Then
            Throw New ApplicationException("Application Error #3 - VerifyWriteSector()" & vbCrLf & "Sector " & sector.ToString & " does not match the data sent.")
        End If
    End Sub
#End Region

End Class
