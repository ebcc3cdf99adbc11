Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

#Region "State Machine (Read Back)"

    ''' <summary>
    ''' Reads the engine's SN record and the loader record back and shows them, one step per tick.
    ''' The TIU search and the engine set-up are the send machine's own states, run from here; once
    ''' they reach the sector read, this machine reads the records instead.
    ''' </summary>
    Private Sub tmrReadBackStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReadBackStateMachine.Tick
        ' Static, so the record read in one tick is still there when the display step runs on the
        ' next tick. It keeps its value for the life of this form instance.
        Static loaderData As String = Nothing

        ' The timer stays off while the step runs, so a slow serial call cannot start another tick
        ' inside this one. Only the line after the Select turns it back on. Cancel and the final
        ' scan-enable step exit early and leave it off.
        tmrReadBackStateMachine.Enabled = False

        Select Case m_PresentState
            Case STATE_MACHINE.READ_MFG_DATA_STATE
                lblStatus.Text = "Getting the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The record lands in readMfgData. This is the form field that the send
                    ' machine also fills and that MergeMfgData builds from, so the display step
                    ' below shows exactly what came back from the engine.
                    m_EngineSerialPortAccess.ReadDataString(class_EngineSerialPort.MFG_DATA_ADDRESS, class_EngineSerialPort.MFG_DATA_LENGTH, readMfgData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.DISPLAY_MFG_DATA_STATE
                Catch ex As Exception
                    ' A failure leaves m_PresentState unchanged, so the same read runs again on
                    ' the next tick. Messages pile up in m_errorMsg. The third failure, and every
                    ' one after it, reaches ErrorBox.
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.DISPLAY_MFG_DATA_STATE
                ' The record's fields, as MergeMfgData lays them out.
                txtEngineCabNumber.Text = Mid$(readMfgData, 1, 32).Trim
                txtEngineRoadName.Text = Mid$(readMfgData, 33, 32).Trim
                txtEngineName.Text = Mid$(readMfgData, 65, 32).Trim
                txtFullSerialNumber.Text = Mid$(readMfgData, 97, 32).Trim
                ' The date is six characters and is not trimmed. Characters 231 to 247 fall
                ' between the sound filename and the customer name and are not shown.
                txtDate.Text = Mid$(readMfgData, 129, 6)
                txtDSPFilename.Text = Mid$(readMfgData, 135, 32).Trim
                txtPCBRevData.Text = Mid$(readMfgData, 167, 32).Trim
                txtSoundFilename.Text = Mid$(readMfgData, 199, 32).Trim
                txtCustomerName.Text = Mid$(readMfgData, 248, 15).Trim
                lblNote.Text = "NOTE: This information was read from the Engine."
                m_PresentState = STATE_MACHINE.READ_LOADER_DATA_STATE

            Case STATE_MACHINE.READ_LOADER_DATA_STATE
                lblStatus.Text = "Getting the Loader Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' 36 characters is the sum of the four fields shown below: 8 + 16 + 8 + 4.
                    m_EngineSerialPortAccess.ReadDataString(class_EngineSerialPort.LOADER_DATA_ADDRESS, 36, loaderData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.DISPLAY_LOADER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.DISPLAY_LOADER_DATA_STATE
                ' Date, PC name, loader version and engine address, as InsertLoaderData writes them.
                txtLoaderDate.Text = Mid$(loaderData, 1, 8)
                txtPCName.Text = Mid$(loaderData, 9, 16).Trim
                txtLoaderVersion.Text = Mid$(loaderData, 25, 8).Trim
                txtTIUAddress.Text = Mid$(loaderData, 33, 4)
                ' Only a dealer's load writes the loader record; erased flash reads as FF.
                GroupBox1.Visible = (loaderData.Trim(ChrW(255)) <> "")
                m_PresentState = STATE_MACHINE.RESTORE_VOLUME_STATE

            Case STATE_MACHINE.RESTORE_VOLUME_STATE
                lblStatus.Text = "Setting volume high using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' These four commands undo the send machine's set-up: volume back up after
                    ' "v0000", horn and bell off, and scan back on after "X0".
                    m_EngineSerialPortAccess.SendAndResponseLine("v0100", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.HORN_OFF_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.HORN_OFF_STATE
                lblStatus.Text = "Setting horn off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("h0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BELL_OFF_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.BELL_OFF_STATE
                lblStatus.Text = "Setting bell off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("b0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SCAN_ENABLE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SCAN_ENABLE_STATE
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Done: the data is shown, and Exit closes the form.
                    pnlStatus.Visible = False
                    pnlProgramming.Visible = False
                    pnlShowData.Visible = True
                    btnCancel.Visible = False
                    btnExit.Visible = True
                    btnSendDataToEngine.Visible = True
                    ' Exit Sub skips turning the timer back on, so the machine stops here. If the
                    ' timer is started again, this state falls to Case Else, and the send machine
                    ' begins a fresh port search.
                    m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    Exit Sub
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.CANCEL_STATE
                ' Exit Sub skips turning the timer back on, so no tick reaches the closed form.
                Me.Close()
                Exit Sub

            Case Else
                ' TIU search and engine set-up.
                tmrSendDataStateMachine_Tick(sender, e)
                ' The send machine's step ends by turning its own timer on. That timer is switched
                ' off again here so only this timer drives the sequence.
                tmrSendDataStateMachine.Enabled = False
                ' The send machine's CANCEL_STATE closes the form. Returning here without touching
                ' any controls avoids using a disposed form.
                If Me.IsDisposed Then Exit Sub
                ' Takes over right after the memory-size step succeeds. The send machine's read
                ' preparation and its sector read never run under this timer.
                If m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE Then m_PresentState = STATE_MACHINE.READ_MFG_DATA_STATE
        End Select

        ' Re-armed only after a step that did not exit, so the next state runs on the next tick.
        tmrReadBackStateMachine.Enabled = True
    End Sub
#End Region

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing the form ends both machines, since neither timer is enabled again from here.
        Me.Close()
    End Sub

End Class
