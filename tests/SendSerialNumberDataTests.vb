Imports System.IO

Public Class SendSerialNumberDataTests

    ''' <summary>
    ''' Returns a screen whose entries all pass the OK check: a 10-digit phone, a 5-digit zip and a
    ''' 7-digit product number.
    ''' </summary>
    Private Function FilledForm() As frmSendingMfgDataToEngine
        Dim screen As New frmSendingMfgDataToEngine
        screen.Show()
        screen.txtCustomerName.Text = "Ada Lovelace"
        screen.txtPhoneNumber.Text = "5551234567"
        screen.txtZip.Text = "12345"
        screen.txtMELMEZAProductNumber.Text = "1234567"
        screen.txtEngineName.Text = "Big Boy"
        screen.txtEngineRoadName.Text = "Union Pacific"
        screen.txtEngineCabNumber.Text = "4014"
        Return screen
    End Function

    <Fact>
    Public Sub SendingWritesTheRecordLogsTheLineAndCountsOn()
        ' LastSerialNumber 41 means the record sent is number 42. The dealer number picks the log
        ' file, D77.txt beside the program.
        My.Settings.DealerNumber = "D77"
        My.Settings.LastSerialNumber = "41"
        Dim logFile As String = Windows.Forms.Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"
        ' The log is deleted first, so its first line is the one this send writes.
        If File.Exists(logFile) Then File.Delete(logFile)
        Using tiu As New PtyPair("--locked"), answerer As New MessageBoxAnswerer("OK")
            Dim screen As frmSendingMfgDataToEngine = FilledForm()
            screen.btnOKDataEntry.PerformClick()
            screen.btnStartTIUSearch.PerformClick()
            ' The screen disposes itself once done. It gets up to 120 s, with its status as the
            ' failure message.
            Assert.True(Pump(Function() screen.IsDisposed, 120), screen.lblStatus.Text)

            ' A separate port object reads the 262 bytes at 7634 back, after the screen is
            ' disposed.
            Dim engine As New class_EngineSerialPort
            Dim record As String = Nothing
            engine.m_comPort.PortName = tiu.ProgramPort
            engine.m_comPort.Open()
            engine.ReadDataString(7634, 262, record)
            engine.m_comPort.Close()
            ' Cab number, road name and engine name, each right-aligned in 32 characters, fill the
            ' first 96 bytes.
            Assert.Equal("4014".PadLeft(32) & "Union Pacific".PadLeft(32) & "Big Boy".PadLeft(32), record.Substring(0, 96))
            ' Bytes 96 to 127 hold "   D77", today's yyMMdd, the product number and count 42. That
            ' is 6+6+7+2 = 21 characters after 11 spaces of padding.
            Assert.Equal(("   D77" & Format(Now, "yyMMdd") & "1234567" & "42").PadLeft(32), record.Substring(96, 32))
            ' The log line starts with the count, dealer and product, separated by tabs.
            Assert.StartsWith("42" & vbTab & "D77" & vbTab & "1234567" & vbTab, File.ReadAllText(logFile))
            ' The setting has moved on to the number just used.
            Assert.Equal("42", My.Settings.LastSerialNumber)
        End Using
    End Sub

    <Fact>
    Public Sub ALogThatCannotBeWrittenIsReportedNotCompleted()
        ' A folder in place of the dealer's log file, so the append throws each time.
        Dim folder As String = Path.Combine(Windows.Forms.Application.StartupPath, "D66.txt")
        My.Settings.DealerNumber = "D66"
        ' A folder named D66.txt takes the log file's place.
        Directory.CreateDirectory(folder)
        ' Both screens have the same tick handler name and state, so one loop checks both.
        For Each screen As Form In {New frmSendingMfgDataToEngine, New frmSendingMfgDataToEngineWithSound}
            Using answerer As New MessageBoxAnswerer("Cancel")
                RunState(screen, "tmrStateMachine_Tick", "APPEND_TO_FILE_STATE", 3)
                screen.Dispose()
                Assert.Contains("APPEND_TO_FILE_STATE", answerer.Texts.Single())
            End Using
        Next
        Directory.Delete(folder)
    End Sub

    <Fact>
    Public Sub OKListsEveryMissingEntry()
        Using answerer As New MessageBoxAnswerer("OK")
            Dim screen As frmSendingMfgDataToEngine = FilledForm()
            screen.txtCustomerName.Text = ""
            screen.txtPhoneNumber.Text = "555"
            screen.btnOKDataEntry.PerformClick()
            ' This waits until the answerer has seen the box the refused OK brings up.
            Pump(Function() answerer.Texts.Count > 0, 5)
            Assert.Contains("Customer Name is required.", answerer.Texts(0))
            Assert.Contains("Telephone Number must be full 10 digits.", answerer.Texts(0))
            ' The zip is still valid, so it is not listed. One box carries every problem.
            Assert.DoesNotContain("Zip Code", answerer.Texts(0))
            ' The entry panel is still visible after the refused OK.
            Assert.True(screen.pnlCustomerData.Visible)
            screen.Dispose()
        End Using
    End Sub

End Class
