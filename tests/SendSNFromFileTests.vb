Imports System.IO

Public Class SendSNFromFileTests

    ''' <summary>
    ''' These are the file's fixed header lines, each ended by CR LF. The parser is fed them one at
    ''' a time with line numbers from 1, and the wrong-first-line test shows the first line must
    ''' match exactly.
    ''' </summary>
    Private Const HEADER As String = "MELMEZA-SCS SERIAL NUMBER FILE (DO NOT CHANGE THIS LINE!)" & vbCrLf & "START:00000000000000000000000000000001" & vbCrLf &
        "ENG CAB#:844" & vbCrLf & "ENG ROAD NAME:Union Pacific" & vbCrLf & "ENG ENGINE TYPE:FEF-3" & vbCrLf & "DSP CODE INFO:DSP 5.1" & vbCrLf &
        "PCB REV:REV C" & vbCrLf & "FLASH FILE NAME:fef3.melmeza" & vbCrLf & "AUX:Ada Lovelace" & vbCrLf & "*********************************************************" & vbCrLf

    ''' <summary>
    ''' Loads the file as btnStartTIUSearch does once the dialog has chosen it.
    ''' </summary>
    Private Function Load(ByVal screen As frmSendingSNToEngineFromFile, ByVal text As String) As Boolean
        ' The text is split only on CR LF, so tabs inside a data line stay in the line.
        Dim lines() As String = text.Split({vbCrLf}, StringSplitOptions.None)
        ' The text is written to the dialog's file first, because sending later appends to that
        ' file.
        File.WriteAllText(screen.dlgOpenSerialNumberFile.FileName, text)
        For i As Integer = 0 To lines.Length - 1
            ' ParseSNFile is private and takes the 1-based line number and the line. The first
            ' False stops the load.
            If Not CBool(CallPrivate(screen, "ParseSNFile", i + 1, lines(i))) Then Return False
        Next
        Return True
    End Function

    <Fact>
    Public Sub SendingWritesTheNextSerialAppendsItAndReadsItBack()
        Using tiu As New PtyPair(""), answerer As New MessageBoxAnswerer("OK")
            Dim screen As New frmSendingSNToEngineFromFile
            screen.Show()
            screen.dlgOpenSerialNumberFile.FileName = Path.GetTempFileName()
            ' The data line's serial ends in 00041 ("0004" & "1"), followed by tab-separated
            ' fields. The serial sent below has count 00042, with today's yyMMdd in place of
            ' 151215.
            Assert.True(Load(screen, HEADER & "00000000000D7715121512345670004" & "1" & vbTab & "15/12/15" & vbTab & "10:00:00"))
            ' PerformClick raises Click only for a button that can be selected, so the hidden
            ' button is made visible first.
            screen.btnSendDataToEngine.Visible = True
            screen.btnSendDataToEngine.PerformClick()
            ' Exit gets up to 120 s to appear. On failure, the status and every box text are
            ' shown.
            Assert.True(Pump(Function() screen.btnExit.Visible, 120), screen.lblStatus.Text & String.Join("|", answerer.Texts))

            Dim serial As String = "00000000000D77" & Format(Now, "yyMMdd") & "1234567" & "00042"
            ' The new serial starts a new line and is followed by a tab.
            Assert.Contains(vbCrLf & serial & vbTab, File.ReadAllText(screen.dlgOpenSerialNumberFile.FileName))
            ' The read back shows what the engine now holds.
            Assert.Equal(serial, screen.txtFullSerialNumber.Text)
            Assert.Equal("844", screen.txtEngineCabNumber.Text)
            Assert.Equal("Ada Lovelace", screen.txtCustomerName.Text)
            screen.btnExit.PerformClick()
            ' Exit disposes the screen.
            Assert.True(screen.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ALogThatCannotBeWrittenIsReportedNotCompleted()
        Using answerer As New MessageBoxAnswerer("Cancel")
            Dim screen As New frmSendingSNToEngineFromFile
            ' A folder in place of the serial number file, so the append throws each time.
            screen.dlgOpenSerialNumberFile.FileName = Path.GetTempPath()
            ' The state gets three ticks. Single shows they bring up just one box, answered
            ' Cancel, whose text names the state.
            RunState(screen, "tmrSendDataStateMachine_Tick", "APPEND_TO_FILE_STATE", 3)
            screen.Dispose()
            Assert.Contains("APPEND_TO_FILE_STATE", answerer.Texts.Single())
        End Using
    End Sub

    <Fact>
    Public Sub AFileWithAWrongFirstLineIsRefused()
        Dim screen As New frmSendingSNToEngineFromFile
        screen.dlgOpenSerialNumberFile.FileName = Path.GetTempFileName()
        Assert.False(Load(screen, "SOME OTHER FILE" & vbCrLf & HEADER))
        screen.Dispose()
    End Sub

End Class
