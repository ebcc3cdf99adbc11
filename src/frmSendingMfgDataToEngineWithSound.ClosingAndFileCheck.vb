' Closes the serial-number sending form and checks that the loaded sound file suits the selected
' decoder. Cancel only calls Close, so every exit passes through FormClosing. On close, the engine
' serial port is shut if open and the parent's choices are re-enabled.
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

#Region "Cancel Button on this form is clicked"
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "Form Closing- Shutdown serial Ports"
    Private Sub frmSendingMfgDataToEngineWithSound_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' AndAlso skips the prompt when already in CANCEL_STATE, so the close proceeds without
        ' asking.
        If ((m_PresentState <> STATE_MACHINE.CANCEL_STATE) AndAlso MsgBox("Are you sure you want to stop" + vbCrLf +
                                                                        "Sending the Serial Number Data to the Engine?", vbQuestion Or vbYesNo Or
                                                                        vbDefaultButton2) = MsgBoxResult.No) Then
            ' Answering No keeps the form open with the port untouched and the parent's choices
            ' still disabled.
            e.Cancel = True
            Exit Sub
        End If

        If (m_EngineSerialPortAccess.m_comPort.IsOpen) Then     'Close the engine serial port
            m_EngineSerialPortAccess.m_comPort.Close()
        End If

        mdiLoaderParent.EnableChoices(True)
    End Sub
#End Region

#Region "Make sure the sound file matches the decoder type selected"
    Private Function CheckSoundFileCompatability() As Boolean

        ' Stays False when none of the engine flags below is set.
        CheckSoundFileCompatability = False                     'Assume the combinations don't match

        If (m_EngineSerialPortAccess.m_HO_S) Then
            ' Example: an HO_S engine with a 3V_O_G file sized "1 MB" passes; the same file at "2
            ' MB" fails.
            CheckSoundFileCompatability = (m_MELMEZASoundFileAccess.m_HO_S Or m_MELMEZASoundFileAccess.m_3V_O_G) And
                (m_MELMEZASoundFileAccess.m_fileMemorySize = "1 MB")
        ElseIf (m_EngineSerialPortAccess.m_3V_O_G) Then
            CheckSoundFileCompatability = (m_MELMEZASoundFileAccess.m_3V_O_G) And
                ((m_MELMEZASoundFileAccess.m_fileMemorySize = "1 MB") Or (m_MELMEZASoundFileAccess.m_fileMemorySize = "2 MB"))
        ElseIf (m_EngineSerialPortAccess.m_5V_O) Then
            CheckSoundFileCompatability = (m_MELMEZASoundFileAccess.m_5V_O) And
                (m_MELMEZASoundFileAccess.m_fileMemorySize = "1 MB")
        ElseIf (m_EngineSerialPortAccess.m_PS3) Then
            ' PS3 engines get no memory size check.
            CheckSoundFileCompatability = (m_MELMEZASoundFileAccess.m_3V_O_G Or m_MELMEZASoundFileAccess.m_PS3 Or
                 m_MELMEZASoundFileAccess.m_HO_D)
        End If

    End Function
#End Region

End Class
