''' <summary>
''' The main window: one choice for each screen. The chosen screen opens, the choices stay disabled
''' while it is open, and each screen calls EnableChoices(True) as it closes.
''' </summary>
Public Class mdiLoaderParent
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCommunicationWindow As New Button With {.Text = "Communication Window"}
    Friend WithEvents btnSendSerialNumberData As New Button With {.Text = "Send Serial Number Data"}
    Friend WithEvents btnSendWithSoundFile As New Button With {.Text = "Send with a Sound File"}
    Friend WithEvents btnSendSNFromFile As New Button With {.Text = "Send SN from a File"}

    Public Sub New()
        Dim choices() As Button = {btnCommunicationWindow, btnSendSerialNumberData, btnSendWithSoundFile, btnSendSNFromFile}
        Me.Text = "PelreVel Loader"
        ' Each choice adds 40 pixels of height, so the four buttons give a client height of 20 + 4
        ' × 40 = 180.
        Me.ClientSize = New Size(260, 20 + choices.Length * 40)
        For i As Integer = 0 To choices.Length - 1
            ' Button i has its top at 15 + i × 40, so the last one spans 135 to 165, inside the
            ' 180-pixel height.
            choices(i).SetBounds(20, 15 + i * 40, 220, 30)
            Me.Controls.Add(choices(i))
        Next
    End Sub

    Public Sub EnableChoices(ByVal enable As Boolean)
        ' This covers only the form's direct controls, which here are the buttons added in New.
        For Each choice As Control In Me.Controls
            choice.Enabled = enable
        Next
    End Sub

    Private Sub OpenScreen(ByVal screen As Form)
        ' Show returns at once, so the choices stay disabled until the opened screen calls
        ' EnableChoices(True).
        EnableChoices(False)
        screen.Show()
    End Sub

    Private Sub btnCommunicationWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommunicationWindow.Click
        ' Each click creates a new screen instance, and the disabled choices keep a second one
        ' from opening.
        OpenScreen(New frmCommunicationWindow)
    End Sub

    Private Sub btnSendSerialNumberData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendSerialNumberData.Click
        OpenScreen(New frmSendingMfgDataToEngine)
    End Sub

    Private Sub btnSendWithSoundFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendWithSoundFile.Click
        OpenScreen(New frmSendingMfgDataToEngineWithSound)
    End Sub

    Private Sub btnSendSNFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendSNFromFile.Click
        OpenScreen(New frmSendingSNToEngineFromFile)
    End Sub

End Class
