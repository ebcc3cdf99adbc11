Imports System.IO

Public Class SendWithSoundFileTests

    ''' <summary>
    ''' A 5V sound file of 96 KB: varied bytes, with the parameter sectors 1 and 2 left erased.
    ''' </summary>
    Private Function SoundFile() As Byte()
        ' 0x18000 is 98,304 bytes, or 96 KB. For example, byte 300 is (2100 + 1) And 255 = 53.
        Dim data(&H18000 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte((i * 7 + i \ 256) And 255)
            ' The range 0x4000 up to 0x7FFF is all FF.
            If i >= &H4000 And i < &H8000 Then data(i) = &HFF
        Next
        data(34) = 0
        data(6431) = 0
        data(6428) = 0
        Return data
    End Function

    <Fact>
    Public Sub AWholeLoadLeavesTheFileInTheEngineWithItsOwnRecords()
        Dim file As Byte() = SoundFile()
        Dim fileName As String = Path.GetTempFileName()
        Dim odometer As String = "0102030405060708090A0B0C0D0E0F10"
        Dim engine As New class_EngineSerialPort
        Dim flash As String
        IO.File.WriteAllBytes(fileName, file)
        My.Settings.DealerNumber = "D77"
        My.Settings.LastSerialNumber = "41"
        My.Settings.DealerVersion = False
        ' The far end is told the engine type and memory, and which sector is weak.
        Using tiu As New PtyPair("--type 5V --memory 1 --weak-sector 3")
            engine.m_comPort.PortName = tiu.ProgramPort
            engine.m_comPort.Open()
            ' Before the screen runs, sector 0 is erased and 16 odometer bytes are written at
            ' 0x1DC0, that is 7616. The W command's count 000010 is 16, and the 32 hex characters
            ' carry those 16 bytes, as the check at the end reads them.
            engine.EraseAndVerifySector(0)
            engine.SendAndResponseLine("W001DC0000010", " okay")
            engine.m_comPort.Write(odometer)
            engine.CheckWriteSectorResponse()
            engine.m_comPort.Close()

            Dim screen As New frmSendingMfgDataToEngineWithSound
            screen.Show()
            screen.txtCustomerName.Text = "Ada Lovelace"
            screen.txtPhoneNumber.Text = "5551234567"
            screen.txtZip.Text = "12345"
            screen.txtMELMEZAProductNumber.Text = "1234567"
            screen.txtEngineName.Text = "Big Boy"
            ' The dialog answerer picks the file when the screen's open dialog appears.
            Using answerer As New MessageBoxAnswerer("OK"), dialog As New FileDialogAnswerer(screen.dlgOpenSoundFile, fileName)
                screen.btnOKDataEntry.PerformClick()
                screen.btnStartTIUSearch.PerformClick()
                ' The whole load gets up to 300 s. The screen disposes itself at the end, and the
                ' last box says Complete!
                Assert.True(Pump(Function() screen.IsDisposed, 300), screen.lblStatus.Text & String.Join("|", answerer.Texts))
                Assert.Contains("Complete!", answerer.Texts.Last())
            End Using

            engine.m_comPort.Open()
            ' All 0x18000 bytes come back as a string, one character per byte.
            engine.ReadDataString(0, &H18000, flash)
            engine.m_comPort.Close()
        End Using
        ' Sector 3 keeps nothing of its first write, so it takes a second pass. Everything is the
        ' file's but the engine's odometer and chrono, the new SN record and the checksum.
        For i As Integer = 0 To file.Length - 1
            ' And binds before Or, so these bytes must equal the file: those below 7616, those
            ' from 7896 (7634 + 262) to 16381, and those from 16384 on. For example, 7700 and
            ' 16383 are skipped while 16384 is checked.
            If (i < 7616 Or i >= 7634 + 262) And i < 16382 Or i >= 16384 Then Assert.True(file(i) = AscW(flash(i)), "byte " & i.ToString)
        Next
        ' Each stored byte written as two hex digits must give back the odometer string.
        Assert.Equal(odometer, String.Concat(flash.Substring(7616, 16).Select(Function(c) Hex(AscW(c)).PadLeft(2, "0"c))))
        ' The engine name sits 64 bytes into the record at 7634.
        Assert.Equal("Big Boy".PadLeft(32), flash.Substring(7634 + 64, 32))
        ' The count has moved from 41 to 42.
        Assert.Equal("42", My.Settings.LastSerialNumber)
    End Sub

End Class
