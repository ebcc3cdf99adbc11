Imports System.IO
Imports System.IO.Ports
Imports System.Threading.Tasks

''' <summary>
''' class_TIURemoteEEDataSerialPort against a peer that the test plays on the far end of a pty pair.
''' </summary>
Public Class RemoteEEDataTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own pty pair and open
    ''' ports, closed again in Dispose.
    ''' </summary>
    Private m_pair As New PtyPair()
    Private m_peer As SerialPort
    Private m_remote As New class_TIURemoteEEDataSerialPort

    Public Sub New()
        ' The peer's 2 s read timeout turns a missing byte into an exception instead of a hang.
        m_peer = New SerialPort(m_pair.DevicePort, 9600) With {.ReadTimeout = 2000}
        m_peer.Open()
        ' The program's port is set and opened on the class's own m_comPort, without going through
        ' the ComPort setting.
        m_remote.m_comPort.PortName = m_pair.ProgramPort
        m_remote.m_comPort.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_remote.m_comPort.Close()
        m_peer.Close()
        m_pair.Dispose()
    End Sub

    ''' <summary>
    ''' The peer answers the next byte it receives with reply, and hands back what it received.
    ''' </summary>
    Private Function Answer(ByVal reply As String) As Task(Of Char)
        ' The peer runs on a task because the handshake methods block the test thread while they
        ' wait. Result is read only after the method returns. An empty reply reads the byte and
        ' answers nothing.
        Return Task.Run(Function()
                            Dim received As Char = Chr(m_peer.ReadByte())
                            If reply <> "" Then m_peer.Write(reply)
                            Return received
                        End Function)
    End Function

    ''' <summary>
    ''' A 37-byte block: 4 hex address characters, 32 data bytes, then the checksum byte.
    ''' </summary>
    Private Function Block(ByVal address As String, ByVal data As Char, Optional ByVal checksumError As Integer = 0) As Byte()
        ' The trailing space only reserves byte 36. Example: "0010" sums to 48+48+49+48 = 193, and
        ' 32 'A's to 32*65 = 2080. Then 2273 And 255 gives checksum 225, or 226 with checksumError
        ' 1.
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(address & New String(data, 32) & " ")
        bytes(36) = CByte((bytes.Take(36).Sum(Function(b) CInt(b)) + checksumError) And 255)
        Return bytes
    End Function

    Private Sub Send(ByVal bytes() As Byte)
        m_peer.Write(bytes, 0, bytes.Length)
        ' The pause lets the whole block reach the program's port before the read starts.
        Threading.Thread.Sleep(100)
    End Sub

    <Fact>
    Public Sub HandshakesNeedTheReplyR()
        ' 'r' is the accepted reply. The byte the peer got shows each method's own request letter.
        Dim peer As Task(Of Char) = Answer("r")
        m_remote.CheckForTIUReady()
        Assert.Equal("T"c, peer.Result)
        peer = Answer("r")
        m_remote.CheckForUploadResponse()
        Assert.Equal("U"c, peer.Result)
        peer = Answer("x")
        ' Any other reply is an application error, while no reply at all is a system error.
        Assert.StartsWith("Application Error #2 - CheckForDownloadResponse()", Assert.Throws(Of ApplicationException)(Sub() m_remote.CheckForDownloadResponse()).Message)
        peer = Answer("")
        Assert.StartsWith("System Error #1 - CheckForTIUReady()", Assert.Throws(Of ApplicationException)(Sub() m_remote.CheckForTIUReady()).Message)
    End Sub

    <Fact>
    Public Sub ABlockIsKeptOnlyWithItsAddressAndChecksum()
        Send(Block("0010", "A"c))
        ' The expected address 16 matches the block's "0010", and the method returns it. The
        ' stored string keeps address and data, with the checksum byte turned into a carriage
        ' return.
        Assert.Equal(16, m_remote.ReadDataBlock(16, 37))
        Assert.Equal("0010" & New String("A"c, 32) & vbCr, m_remote.m_dataString)
        Send(Block("0020", "B"c, 1))
        ' The checksum is one too high, giving error #4.
        Assert.StartsWith("Application Error #4", Assert.Throws(Of ApplicationException)(Sub() m_remote.ReadDataBlock(32, 37)).Message)
        Send(Block("0040", "C"c))
        ' Address 0040 is 64 where 48 is expected, giving error #3.
        Assert.StartsWith("Application Error #3", Assert.Throws(Of ApplicationException)(Sub() m_remote.ReadDataBlock(48, 37)).Message)
        Send(Block("FFFF", "F"c))
        ' Address FFFF ends the data: the read returns -1 with no error.
        Assert.Equal(-1, m_remote.ReadDataBlock(64, 37))
        ' A block that is still arriving when the read starts is waited for.
        Dim late As Task = Task.Run(Sub()
                                        Threading.Thread.Sleep(200)
                                        m_peer.Write(Block("0050", "D"c), 20, 17)
                                    End Sub)
        ' Only the first 20 of the 37 bytes are there at first, and the other 17 follow 200 ms
        ' later. The read must still return the block's address, 80 (0x0050).
        m_peer.Write(Block("0050", "D"c), 0, 20)
        Assert.Equal(80, m_remote.ReadDataBlock(80, 37))
        late.Wait()
    End Sub

    <Fact>
    Public Sub ASentRecordCarriesItsChecksumAndTheAnswerComesBack()
        Dim record As String = "0010" & New String("A"c, 32)
        Dim received(36) As Byte
        ' Record 0 is sent as its 36 characters, then the low byte of their character sum.
        m_remote.SendNextDataBlock(0, {record})
        For i As Integer = 0 To 36
            received(i) = CByte(m_peer.ReadByte())
        Next
        Assert.Equal(record, Text.Encoding.ASCII.GetString(received, 0, 36))
        Assert.Equal(CByte(record.Sum(Function(c) AscW(c)) And 255), received(36))
        ' WaitForAckNack hands back the peer's character as it is. SendAck and SendNack each write
        ' one letter.
        m_peer.Write("N")
        Assert.Equal("N"c, m_remote.WaitForAckNack())
        m_remote.SendAck()
        Assert.Equal(Asc("A"), m_peer.ReadByte())
        m_remote.SendNack()
        Assert.Equal(Asc("N"), m_peer.ReadByte())
    End Sub

    <Fact>
    Public Sub SavedBlocksConvertBackAlsoWithWindowsLineEnds()
        Dim name As String = Path.GetTempFileName()
        Dim remote As New class_EERemoteFile
        For Each address As String In {"0000", "0020", "0040"}
            Send(Block(address, "A"c))
            ' "&H" makes the address hex: "0020" is 32 and "0040" is 64.
            m_remote.ReadDataBlock(CInt("&H" & address), 37)
        Next
        Send(Block("FFFF", "F"c))
        m_remote.ReadDataBlock(&H60, 37)
        ' The saved file holds the carriage-return-ended strings the reads kept. ConvertFile gives
        ' each back without its line end, so record index 2 is the 0040 block.
        m_remote.SaveDataToFile(name)
        remote.ConvertFile(name)
        Assert.Equal("0040" & New String("A"c, 32), remote.m_dataRecords(2))
        ' With CR LF line ends there are still four records.
        File.WriteAllText(name, File.ReadAllText(name).Replace(vbCr, vbCrLf))
        remote.ConvertFile(name)
        Assert.Equal(4, remote.m_dataRecords.Length)
        ' A last record with no line break after it is kept as it is.
        File.WriteAllText(name, File.ReadAllText(name).TrimEnd())
        remote.ConvertFile(name)
        Assert.Equal("0040" & New String("A"c, 32), remote.m_dataRecords(2))
        File.WriteAllText(name, File.ReadAllText(name).Replace("0040AA", "0040aA"))
        ' Lower case in the third record's data is refused. The message numbers records from 1, so
        ' index 2 is reported as "Record (3)".
        Assert.Contains("Record (3)", Assert.Throws(Of ApplicationException)(Sub() remote.ConvertFile(name)).Message)
    End Sub

End Class
