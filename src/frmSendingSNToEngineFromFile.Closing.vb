Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports System.IO


Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, so this button also gets the confirmation unless the state
        ' is already CANCEL_STATE or the button is hidden.
        Me.Close()
    End Sub

    '==========================================================================================
    ' PURPOSE: If the form close button is selected during a transfer, the user is asked to
    '          confirm; then the serial port is closed and the main window choices are enabled.
    '==========================================================================================
    Private Sub frmSendingSNToEngineFromFile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'If cancel button was selected, or data transfer is complete and finish button was selected, then allow the form to be closed
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE AndAlso btnCancel.Visible Then
            ' No is the default button, so pressing Enter keeps the transfer running.
            If MsgBox("Are you sure you want to stop" & vbCrLf & "Sending the Serial Number Data to the Engine from a File?", vbQuestion + vbYesNo + vbDefaultButton2) = vbNo Then
                ' Keeps the form open and skips the port close and the re-enabling of the main
                ' window choices below.
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Only closes the port if it is open, so closing an already-closed port is avoided.
        If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then m_EngineSerialPortAccess.m_comPort.Close()
        ' Runs on every close that was not cancelled, so the main window choices come back however
        ' the form ends.
        mdiLoaderParent.EnableChoices(True)

    End Sub

End Class
