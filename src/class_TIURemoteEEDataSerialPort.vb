Imports System.IO.Ports

Public Class class_TIURemoteEEDataSerialPort

    Public m_portName As String = ""    'String name for port object, default is empty string
    Public m_comPort As New SerialPort
    Public m_dataString As String = ""
    Public m_byteCharArray(131072) As Byte 'Size is set to biggest file size for reading data from engine


    Public Sub New()
        Dim i As Integer

        'Configure class init
        m_comPort.BaudRate = 9600
        m_comPort.Parity = Parity.None
        m_comPort.DataBits = 8
        m_comPort.StopBits = StopBits.One
        ' ReadByte and Read throw TimeoutException after this many milliseconds of silence.
        m_comPort.ReadTimeout = 500

        'Initialize byte array
        For i = 0 To m_byteCharArray.Length - 1
            m_byteCharArray(i) = CByte(Asc("F"))
        Next i

    End Sub

    ''' <summary>
    ''' Sends 'T' and requires the reply 'r'. A wrong reply escapes unwrapped as Application Error
    ''' #2, since ApplicationException is not a SystemException; a timeout becomes System Error #1.
    ''' </summary>
    Public Sub CheckForTIUReady()
        Dim reply As Byte
        Dim txBuffer() As Byte
        Dim e As SystemException

        Try

            txBuffer = {CByte(Asc("T"))}

            'Flush and then send command to TIU to make 
            'sure whether it is ready
            m_comPort.ReadExisting()
            m_comPort.Write(txBuffer, 0, 1)

            'Check for reply to command
            reply = CByte(m_comPort.ReadByte)
            If reply <> Asc("r") Then
                Throw New ApplicationException("Application Error #2 - CheckForTIUReady()" & vbCrLf & _
                                               "Incorrect reply to command, expected 'r'." & vbCrLf & _
                                               "Received : " & reply.ToString)
            End If

        Catch e
            Throw New ApplicationException("System Error #1 - CheckForTIUReady()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same handshake as CheckForTIUReady, with command 'D'.
    ''' </summary>
    Public Sub CheckForDownloadResponse()
        Dim reply As Byte
        Dim txBuffer() As Byte
        Dim e As SystemException

        Try

            txBuffer = {CByte(Asc("D"))}

            'Flush and then send command to EE 
            m_comPort.ReadExisting()
            m_comPort.Write(txBuffer, 0, 1)

            'Check for reply to command
            reply = CByte(m_comPort.ReadByte)
            If reply <> Asc("r") Then
                Throw New ApplicationException("Application Error #2 - CheckForDownloadResponse()" & vbCrLf & _
                                               "Incorrect reply to command, expected 'r'." & vbCrLf & _
                                               "Received : " & reply.ToString)
            End If

        Catch e
            Throw New ApplicationException("System Error #1 - CheckForDownloadResponse()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           e.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Same handshake as CheckForTIUReady, with command 'U'.
    ''' </summary>
    Public Sub CheckForUploadResponse()
        Dim reply As Byte
        Dim txBuffer() As Byte
        Dim e As SystemException

        Try

            txBuffer = {CByte(Asc("U"))}

            'Flush and then send command to TIU to make 
            'sure whether it is ready
            m_comPort.ReadExisting()
            m_comPort.Write(txBuffer, 0, 1)

            'Check for reply to command
            reply = CByte(m_comPort.ReadByte)
            If reply <> Asc("r") Then
                Throw New ApplicationException("Application Error #2 - CheckForUploadResponse()" & vbCrLf & _
                                               "Incorrect reply to command, expected 'r'." & vbCrLf & _
                                               "Received : " & reply.ToString)
            End If

        Catch e
            Throw New ApplicationException("System Error #1 - CheckForUploadResponse()" & vbCrLf & _
                                           "No reply to command, expected 'r'.  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' BlockSize must be at least 37, since the checksum byte is read from index 36; the first four
    ''' bytes are the ASCII hex address. Returns the parsed address, so a caller can detect -1.
    ''' </summary>
    Public Function ReadDataBlock(ByVal Address As Integer, ByVal BlockSize As Integer) As Integer
        Dim calcChecksum, receivedChecksum As Integer
        Dim reply() As Byte
        Dim addressString As String
        Dim replyCount As Integer
        Dim tempAddress As Integer
        Dim i As Integer

        ReDim reply(BlockSize - 1)
        addressString = ""

        m_comPort.ReadTimeout = 500

        Try
            ' One Read returns only what has arrived so far, so the reads go on until the block is
            ' whole or one of them times out.
            replyCount = m_comPort.Read(reply, 0, BlockSize)
            Do While replyCount < BlockSize
                replyCount += m_comPort.Read(reply, replyCount, BlockSize - replyCount)
            Loop

            If replyCount = BlockSize Then
                For i = 0 To 3
                    addressString = addressString & Chr(reply(i))
                Next i

                tempAddress = CType(Val("&H" & addressString.Trim), Integer)

                ' A matching address stores the block. An address of -1 stores nothing and skips
                ' the checksum; any other value throws.
                If tempAddress = Address Then
                    ' Bytes 0 through BlockSize-2 are kept, so the stored line holds the address
                    ' and data but not the checksum, and each block ends with a carriage return.
                    For i = 0 To reply.Length - 2
                        m_dataString = m_dataString & Chr(reply(i))
                    Next i

                    m_dataString = m_dataString & vbCr

                    receivedChecksum = reply(36)

                    'Calculate the 2 byte checksum and compare
                    calcChecksum = CalculateCheckSum(reply)

                    If (receivedChecksum = calcChecksum) Then
                    Else
                        Throw New ApplicationException("Application Error #4 - ReadDataBlock()" & vbCrLf & _
                                                       "Incorrect Checksum Recieved, Expected : " & calcChecksum.ToString & _
                                                       "  Got : " & receivedChecksum.ToString)
                    End If
                ElseIf tempAddress = -1 Then
                Else
                    Throw New ApplicationException("Application Error #3 - ReadDataBlock()" & vbCrLf & _
                                                   "Incorrect Address Recieved, Expected : " & Address.ToString & _
                                                   "  Got : " & tempAddress.ToString)
                End If
            Else
                Throw New ApplicationException("Application Error #2 - ReadDataBlock()" & vbCrLf & _
                                               "Incorrect block size recieved, Expected : " & BlockSize.ToString & _
                                               "Got : " & replyCount.ToString)
            End If

        Catch ex As SystemException
            ' Only SystemException is caught, so the application errors above pass out unchanged;
            ' timeouts and port faults are wrapped here.
            Throw New ApplicationException("System Error #1 - ReadDataBlock()" & vbCrLf & _
                                           "No request for data packet transfer.  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                           ex.Message)
        End Try

        Return (tempAddress)

    End Function

    ''' <summary>
    ''' Sends one record as text followed by a single checksum byte. Only the first txBuffer element
    ''' is written.
    ''' </summary>
    Public Sub SendNextDataBlock(ByVal recordNumber As Integer, ByRef dataRecords() As String)
        Dim record As String = Nothing
        Dim txBuffer(1) As Byte

        m_comPort.ReadTimeout = 500

        'this sends a data packet
        Try
            record = dataRecords(recordNumber)
            'compute checksum
            txBuffer(0) = CalculateCheckSum(record)
            ' Stale input is discarded before sending, so the ACK or NACK read afterwards answers
            ' this record.
            m_comPort.ReadExisting()

            'send the data packet record and checksum
            m_comPort.Write(record)
            m_comPort.Write(txBuffer, 0, 1)

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - SendNextDataBlock()" & vbCrLf & _
                                           "Write error when sending data packet, " & record.ToString & vbCrLf & _
                                               ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the next byte as a character without checking it; the caller decides what counts as
    ''' ACK or NACK.
    ''' </summary>
    Public Function WaitForAckNack() As Char
        Dim Reply As Integer

        Try
            'this request sends a ACK or NACK
            'returns a "n" single character

            'this receives an ack or a nack
            Reply = m_comPort.ReadByte

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - WaitForAckNack()" & vbCrLf & _
                                           "No reply to data packet sent, expected ACK or NACK.  " & _
                                           "Timeout=" & m_comPort.ReadTimeout.ToString & "ms." & vbCrLf & _
                                               ex.Message)
        End Try

        WaitForAckNack = Chr(Reply)
    End Function

    ''' <summary>
    ''' Clearing input before sending drops any bytes already received.
    ''' </summary>
    Public Sub SendAck()
        Dim txBuffer(0) As Byte
        Dim ex As SystemException

        txBuffer(0) = CByte(Asc("A"))

        'this sends a ACK
        Try
            'flush the receive buffer and write the command to the port
            m_comPort.ReadExisting()
            m_comPort.Write(txBuffer, 0, 1)
        Catch ex
            Throw New ApplicationException("System Error #1 - SendAck()" & vbCrLf & _
                                           "Write error when sending ACK, " & txBuffer(0).ToString & vbCrLf & _
                                           ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as SendAck, with 'N'.
    ''' </summary>
    Public Sub SendNack()
        Dim txBuffer(0) As Byte
        Dim ex As SystemException

        txBuffer(0) = CByte(Asc("N"))

        'this sends a NACK
        Try
            'flush the receive buffer and write the command to the port
            m_comPort.ReadExisting()
            m_comPort.Write(txBuffer, 0, 1)
        Catch ex
            Throw New ApplicationException("System Error #1 - SendNack()" & vbCrLf & _
                                           "Write error when sending NACK, " & txBuffer(0).ToString & vbCrLf & _
                                           ex.Message)
        End Try
    End Sub


    '***********************************************************
    '*   SaveDataToFile
    '*
    '*      Purpose:  Save loader, dsp code, and mfg data to file
    '*
    '*   Arguments:   FileName
    '*   Rev 1.0  11/01/2013
    '***********************************************************
    Public Sub SaveDataToFile(ByVal FileName As String)
        Dim saveData() As Byte
        Dim i As Integer


        Try
            ' Writes one byte per character, and m_dataString is built from Chr of received bytes.
            ' An empty string gives an empty file, and an existing file is overwritten.
            ReDim saveData((m_dataString.Length - 1))

            For i = 0 To m_dataString.Length - 1
                saveData(i) = CByte(Asc(m_dataString.Chars(i)))
            Next i

            My.Computer.FileSystem.WriteAllBytes(FileName, saveData, False)

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - SaveDataToFile()" & vbCrLf & _
                                           "Unable to write data to file." & vbCrLf & _
                                           ex.Message)

        End Try
    End Sub


    '***********************************************************
    '*   CalculateCheckSum
    '*
    '*      Purpose:  Calculates the checksum byte
    '*                Algorithm:
    '*                    1. input string to calculate
    '*                    2. add up all datapoints in string
    '*                    3. MOD number from step 2 by 256
    '*
    '*                MELMEZA DCS files store data in 37 Bytes
    '*                    1. 32 Bytes for DCS record Data
    '*                    2. 4 Bytes for Address information
    '*                    3. 1 Byte for checksum data
    '*
    '*                Checksum can only be calculated for record
    '*                Data and Address information
    '*
    '*
    '*   Arguments:   String to be checksummed
    '*
    '*   Return:      MOD 256 value of summed data
    '*
    '*   Rev 1.0  09/20/2013
    '***********************************************************************
    Private Function CalculateCheckSum(ByVal data() As Byte) As Byte
        ' Sums every element but the last, which is the checksum slot, so a 37-byte block sums
        ' indexes 0 through 35. A sum of 3000 gives 3000 And 255 = 184.
        Dim sum As Integer
        Dim i As Integer

        'get the sum of the data elements in the data() array
        'sum up elements from first element to last minus 1 element

        Try
            For i = 0 To data.Length - 2
                sum += data(i)
            Next i

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - CalculateCheckSum()" & vbCrLf & _
                                           "Checksum Data array calculation error." & vbCrLf & _
                                           ex.Message)

        End Try

        Return CByte(sum And &HFF)

    End Function


    ''' <summary>
    ''' Sums every character with no slot excluded, because the checksum is sent separately. For
    ''' example, "AB" gives 65 + 66 = 131.
    ''' </summary>
    Private Function CalculateCheckSum(ByVal data As String) As Byte
        Dim sum As Integer
        Dim i As Integer

        'get the sum of the data characters in the string
        'Sum up characters from first to last in the string

        Try
            For i = 0 To data.Length - 1
                sum += Asc(data.Chars(i))
            Next i

        Catch ex As SystemException
            Throw New ApplicationException("System Error #1 - CalculateCheckSum()" & vbCrLf & _
                                           "Checksum Data array calculation error." & vbCrLf & _
                                           ex.Message)

        End Try

        Return CByte(sum And &HFF)

    End Function

End Class
