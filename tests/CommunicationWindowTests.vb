Imports System.IO.Ports

Public Class CommunicationWindowTests

    <Fact>
    Public Sub UnlockThenWriteAndReadBack()
        ' The far end starts with --locked, and the unlock click comes before the K, W and data
        ' steps.
        Using tiu As New PtyPair("--locked")
            Dim window As New frmCommunicationWindow
            window.Show()
            ' The window connects on its own once shown, through the ComPort setting the pair has
            ' just set; it gets up to 10 s.
            Assert.True(Pump(Function() window.lblStatus.Text.StartsWith("Connected"), 10))
            window.btnUnlock.PerformClick()
            ' The unlock reply is already in the receive box when the click returns, so no pumping
            ' is needed: H3, eight hex digits, then okay at the very end.
            Assert.Matches("H3[0-9A-F]{8} okay$", window.txtReceive.Text)
            window.btnK004000.PerformClick()
            Pump(Function() window.txtReceive.Text.EndsWith("K004000 okay" & vbCrLf), 5)
            ' The W command ends in the count 000010, that is 16, matching the "Wrote 16" the data
            ' step reports.
            window.btnW004000000010.PerformClick()
            Pump(Function() window.txtReceive.Text.EndsWith("W004000000010 okay" & vbCrLf), 5)
            window.btnSendData.PerformClick()
            Pump(Function() window.txtReceive.Text.EndsWith("Wrote 16 okay" & vbCrLf), 5)
            window.btnR004000000100.PerformClick()
            ' Reading 0x100 bytes at 0x4000 must show the 16 written bytes followed by FF. The
            ' receive text is the failure message.
            Assert.True(Pump(Function() window.txtReceive.Text.Contains("00112233445566778899AABBCCDDEEFFFFFF"), 5), window.txtReceive.Text)
            ' Closing asks a question. The answerer must be running before Close, as the box
            ' blocks the call until Yes is pressed.
            Using answerer As New MessageBoxAnswerer("Yes")
                window.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnlockRefusesAReplyWithAnotherPasswordOrALateOne()
        Using pair As New PtyPair(), peer As New SerialPort(pair.DevicePort, 57600)
            peer.Open()
            ' The peer runs on its own task. Each ReadLine waits for one line from the window
            ' before the reply after it is written.
            Dim tiu As Threading.Tasks.Task = Threading.Tasks.Task.Run(
                Sub()
                    peer.ReadLine()
                    ' The 2 s pause makes the first reply arrive only after the unlock click has
                    ' shown its error box.
                    Threading.Thread.Sleep(2000)
                    peer.Write("H2 1234 okay" & vbCrLf)
                    peer.ReadLine()
                    peer.Write("H2 1234 okay" & vbCrLf)
                    peer.ReadLine()
                    peer.Write("H300000000 okay" & vbCrLf)
                End Sub)
            Dim window As New frmCommunicationWindow
            window.Show()
            Assert.True(Pump(Function() window.lblStatus.Text.StartsWith("Connected"), 10))
            ' No answer in time is shown in a box, and the late answer is read as any other text.
            Using answerer As New MessageBoxAnswerer("OK")
                window.btnUnlock.PerformClick()
                Assert.StartsWith("System Error", answerer.Texts.Single())
            End Using
            Assert.True(Pump(Function() window.txtReceive.Text.EndsWith("H2 1234 okay" & vbCrLf), 5))
            ' This reply comes in time but still carries H2, and the click throws rather than
            ' showing a box.
            Assert.Throws(Of ApplicationException)(Sub() window.btnUnlock.PerformClick())
            ' The last reply must already be in the receive text when the throwing click returns,
            ' since it is checked without pumping.
            Assert.EndsWith("H300000000 okay", window.txtReceive.Text)
            Using answerer As New MessageBoxAnswerer("Yes")
                window.Close()
            End Using
        End Using
    End Sub

End Class
