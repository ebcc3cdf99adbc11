' Handles closing of the form that sends serial number data to the engine. Cancel routes through
' FormClosing, which asks for confirmation unless the state is CANCEL_STATE, then closes the
' engine serial port and re-enables the parent form's choices.
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close raises FormClosing, so Cancel gets the same confirmation as any other close.
        Me.Close()
    End Sub


    Private Sub frmSendingMfgDataToEngine_FormClosing(ByVal sender As Object, _
                                                      ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                      Handles Me.FormClosing

        If (m_PresentState <> STATE_MACHINE.CANCEL_STATE) Then
            ' vbDefaultButton2 makes No the default answer, so pressing Enter keeps sending.
            If (MsgBox("Are you sure you want to stop" & vbCrLf & _
                       "Sending the Serial Number Data to the Engine?", _
                       vbQuestion + vbYesNo + vbDefaultButton2) = vbNo) Then

                ' Cancelling keeps the form open, and Exit Sub leaves the port and parent form
                ' untouched.
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' close engine serial port if open...
        If (m_EngineSerialPortAccess.m_comPort.IsOpen = True) Then
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        ' now re-enable buttons on MDI Parent Form ...
        My.Forms.mdiLoaderParent.EnableChoices(True)
    End Sub

End Class
