' Runs a timer-driven state machine that finds a TIU on a serial port, checks that exactly one
' engine is on the track, reads the engine's first sector, merges new SN data into it, then
' erases, rewrites and verifies that sector and appends the data to a log file. Each tick of
' tmrSendDataStateMachine runs one case of m_PresentState and sets the next one. Static locals
' keep port, address and sector progress between ticks. The form fields m_stateRetryCount and
' m_errorMsg carry retry counting from one tick to the next. Device work goes through
' m_EngineSerialPortAccess, and the states treat any exception it raises as a failed attempt. When
' the sequence finishes, control passes to tmrReadBackStateMachine.
Imports System.IO
Imports System.text.RegularExpressions

Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

#Region "State Machine (Send Data)"

    ''' <summary>
    ''' Runs one state per tick. Both timers are switched off on entry and the send timer is
    ''' switched back on only at the end. A slow serial call, or a modal MsgBox that pumps messages,
    ''' therefore cannot start a second, overlapping tick. COMPLETE_STATE and CANCEL_STATE leave
    ''' early, so the send timer stays off after them.
    ''' </summary>
    Private Sub tmrSendDataStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSendDataStateMachine.Tick
        ' Positions in m_byteCharArray for the sector write. Static keeps them between ticks, and
        ' they are reset only in PREP_FOR_GET_PORTS_STATE.
        Static writeOffset As Integer = 0 'block offset
        Static writeEndOffset As Integer = 0 'end count
        ' -1 means no port has been tried yet. PREP_FOR_GET_PORTS_STATE does not reset it, so a
        ' restarted search carries on from the last port tried.
        Static portIndex As Integer = -1
        ' Counts whole-sector attempts (erase, write, check, verify), separate from the per-state
        ' m_stateRetryCount. It is set back to 3 before each sector sequence begins.
        Static sectorRetryCount As Integer = 3
        Static sectorNumber As Integer = 0
        ' Bounds of the block-by-block read of the existing sector data. They are set in
        ' PREP_FOR_DATA_READ_STATE.
        Static readAddress As Integer = 0 'Address
        Static readEndAddress As Integer = 0
        ' Number of ticks spent in SEARCH_FOR_TIU_STATE. It sets the number of dots in the status
        ' text and triggers the hard-to-find warning.
        Static searchCount As Integer = 0

        tmrSendDataStateMachine.Enabled = False
        tmrReadBackStateMachine.Enabled = False
        Me.Cursor = Cursors.AppStarting

        ' Most device states follow one pattern. On success they clear m_errorMsg, reload
        ' m_stateRetryCount from RETRY_COUNT and move on. On an exception they keep the same
        ' state, so the next tick tries again, and they append the message to m_errorMsg and
        ' decrement the counter. Once the counter reaches zero, ErrorBox is shown with everything
        ' gathered.
        Select Case m_PresentState

            ' Shows the status panel and resets the displayed engine fields and per-run values
            ' before a fresh search.
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                pnlStatus.Visible = True
                btnStartTIUSearch.Visible = False
                pnlInstructions.Visible = False
                pnlShowData.Visible = False
                grpStatusBox.Visible = True
                btnCancel.Visible = True

                writeOffset = 0
                writeEndOffset = 0
                ' Cleared so that an address from an earlier run cannot reach the display or the
                ' "y" command. It is passed to CheckForExistingEngines and read afterwards.
                m_engineAddress = Nothing
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False
                searchCount = 0
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no ports, the error is logged and the state stays the same, so every tick
                ' checks again until a port appears.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    lblStatus.Text = "ERROR - No Serial Ports Available"
                    clbStatus.Items.Insert(0, lblStatus.Text)
                    Me.Update()
                Else
                    ' Walks the port list from the last name down to the first and then wraps.
                    ' With three ports the indices run 2, 1, 0, 2, ... across successive failures.
                    If portIndex = -1 Then
                        portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        portIndex = portIndex - 1
                        If portIndex < 0 Then portIndex = My.Computer.Ports.SerialPortNames.Count - 1
                    End If

                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If

            Case STATE_MACHINE.OPEN_PORT_STATE
                Dim portName As String
                ' In "Auto" mode the port comes from the cycling index. Any other setting pins the
                ' port, so later passes through GET_PORTS_STATE still change portIndex but keep
                ' reopening the same port.
                If My.Settings.ComPort = "Auto" Then
                    portName = My.Computer.Ports.SerialPortNames(portIndex)
                Else
                    portName = My.Settings.ComPort
                End If
                Try
                    ' The port is closed first because SerialPort does not allow PortName to be
                    ' changed while it is open.
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If
                    m_EngineSerialPortAccess.m_comPort.PortName = portName
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600
                    ' ReadTimeout is in milliseconds. The 500 ms value makes reads on a port with
                    ' nothing attached fail within half a second instead of stalling the UI
                    ' thread.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_EngineSerialPortAccess.m_comPort.Open()

                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE
                Catch ex As Exception
                    ' OK moves to the next port through GET_PORTS_STATE. Cancel goes to
                    ' CANCEL_STATE, which closes the form.
                    If MsgBox("WARNING: Unable to search for TIU on " & portName & vbNewLine & ex.Message & vbNewLine & vbNewLine & "Another running program may be using this port.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                ' PadRight pads to a total width of searchCount, so on ticks 0 and 1 the suffix is
                ' just " ". On tick 4 it is a space followed by three dots.
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(searchCount, "."c)
                searchCount = searchCount + 1
                ' After 51 ticks without a TIU the user is warned once. The counter then restarts,
                ' so the warning repeats every 51 further ticks.
                If searchCount > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine & "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    searchCount = 0
                End If
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Any result other than the two listed leaves the state unchanged, so the same
                    ' port is polled again on the next tick. Only an exception moves on to another
                    ' port.
                    Select Case m_EngineSerialPortAccess.CheckForY1EchoAndResponse()
                        Case "Success"
                            m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                        Case "Need Password"
                            m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End Select
                Catch ex As Exception
                    ' A failure here is not counted against m_stateRetryCount; it just moves to
                    ' the next port.
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.GET_PASSWORD_STATE
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' As with the search, a failed unlock moves to the next port rather than using
                    ' the retry counter.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()

                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try

            Case STATE_MACHINE.SCAN_DISABLE_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Saving the working port name means later passes through OPEN_PORT_STATE open
                ' this port directly instead of cycling.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' First state to use the retry pattern. It expects the reply " okay",
                    ' including the leading space.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Exactly one engine is required. Zero or several engines end the run through
                    ' CANCEL_STATE, with no retry.
                    Dim engineCount As Integer = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    If engineCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & "No Engine was found on the track." & vbNewLine & "Place one engine on the track and retry." & vbNewLine & vbNewLine & "NOTE: Be sure the engine addess is NOT set to 0.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf engineCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & "Multiple Engines (" & engineCount.ToString() & ") were found on the track." & vbNewLine & "Place only one engine on the track and retry.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' The shown address is one less than the stored one when the stored value
                        ' is above 1. A stored "5" is shown as "4", and "1" is shown as "1". The
                        ' unchanged m_engineAddress is what gets sent to the TIU.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay

                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Sends "y" with the stored address appended, not the display value computed
                    ' above.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_SCS_MODE_STATE
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Each of these setup states moves on only after a success, so SCS mode,
                    ' throttle, volume and lights are applied in this fixed order.
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_THROTTLE_STATE
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The throttle, volume and lights states send fixed commands that each must be
                    ' answered with " okay". Their status lines describe each command as setting
                    ' that item off.
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_VOLUME_STATE
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_LIGHTS_STATE
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_QUALITY_STATE
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Dim qualityLevel As Integer = m_EngineSerialPortAccess.CheckQuality()
                    ' A quality of 95 or more continues. A lower value is not retried in place.
                    ' After the message, the whole search restarts from PREP_FOR_GET_PORTS_STATE.
                    If qualityLevel >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT

                        m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & "Track Interface Quality level is too low. (" & qualityLevel.ToString() & ")" & vbNewLine & "Try to improve the Engine on the track and retry.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)


                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                lblStatus.Text = "Getting engine type of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Shown now, then refreshed after EngineMemorySize, which runs in
                    ' ENGINE_MEMORY_SIZE_STATE.
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The long-address and extended-address checks only have to succeed to
                    ' advance. This method does not read any result from them.
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType
                    ' m_engineMemorySize is shown as it is, with no conversion here.
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            ' Switches the UI to the programming panel and shows the power warning, which stays
            ' visible until APPEND_TO_FILE_STATE.
            Case STATE_MACHINE.PREP_FOR_READ_DATA_STATE
                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True
                lblLoadTime.Text = "2 MINUTES."
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(readAddress).Trim().PadLeft(4, "0"c) & ")"
                m_PresentState = STATE_MACHINE.READ_MFG_DATA_STATE

            Case STATE_MACHINE.READ_MFG_DATA_STATE
                lblStatus.Text = "Getting the SN Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Reads the manufacturing data at the fixed MFG_DATA_ADDRESS and
                    ' MFG_DATA_LENGTH into readMfgData. WriteMfgData in APPEND_TO_FILE_STATE uses
                    ' it later, and MergeMfgData may too.
                    m_EngineSerialPortAccess.ReadDataString(class_EngineSerialPort.MFG_DATA_ADDRESS, class_EngineSerialPort.MFG_DATA_LENGTH, readMfgData)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT


                    m_PresentState = STATE_MACHINE.PREP_FOR_DATA_READ_STATE

                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_DATA_READ_STATE
                ' A 1 ms interval lets the block loops run about as fast as each blocking serial
                ' call returns.
                tmrSendDataStateMachine.Interval = 1

                readAddress = 0

                ' The read runs from address 0 up to the address where sector 1 starts. That
                ' covers sector 0, the sector that is erased and rewritten later.
                readEndAddress = CInt(m_EngineSerialPortAccess.ConvertSectorToAddress(1))

                pbSendDataTotal.Minimum = 0
                ' The overall bar covers both the read and the write. If readEndAddress were 4096,
                ' the total maximum would be 8193, and the read-only bar would reach 4097.
                pbSendDataTotal.Maximum = (readEndAddress * 2) + 1
                pbSendDataTotal.Value = 0

                pbSendData.Minimum = 0
                pbSendData.Maximum = readEndAddress + 1
                pbSendData.Value = 0

                lblStatus.Text = "Getting the Existing Sector Data from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(readAddress).Trim().PadLeft(4, "0"c) & ")"
                m_PresentState = STATE_MACHINE.READ_DATA_STATE

            Case STATE_MACHINE.READ_DATA_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Each tick reads one block. A failed block keeps readAddress unchanged, so
                    ' the retry asks for the same address again.
                    m_EngineSerialPortAccess.ReadDataBlock(readAddress, BLOCK_SIZE)

                    readAddress = readAddress + BLOCK_SIZE
                    pbSendDataTotal.Value = pbSendDataTotal.Value + BLOCK_SIZE
                    pbSendData.Value = readAddress

                    ' Read progress as a percentage of the overall bar, so the read phase alone
                    ' ends near 50%.
                    lblProgress.Text = CInt((readAddress - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum) * 100).ToString & "% Complete"

                    ' With a hypothetical BLOCK_SIZE of 256 and an end of 4096, this state runs
                    ' for 16 successful ticks.
                    If readAddress >= readEndAddress Then
                        m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                    End If

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' The merge has to happen after the full read and before the erase, because
                    ' the erase removes the existing sector contents the merge builds on.
                    MergeMfgData()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' "Lf" is sent before the erase and write. "Lc" is sent after the verify, in
                    ' SET_NORMAL_PROGRAMMING_MODE_STATE, to return to the other mode.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                tmrSendDataStateMachine.Interval = 1
                lblStatus.Text = "Sending the SN Data to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Only sector 0 is programmed. sectorNumber does not change anywhere else in this
                ' method.
                sectorNumber = 0
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                sectorRetryCount = 3
                pbSendData.Value = 0
                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE

            Case STATE_MACHINE.ERASE_SECTOR_STATE
                lblStatus.Text = "Erasing Sector " & sectorNumber.ToString() & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Erase and verify run as one call, and its failures use the ordinary retry
                    ' pattern.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorNumber)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                ' The label shows writeOffset halved, in hex, padded to four digits. An offset of
                ' 512 is shown as "0100".
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString() & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(writeOffset / 2).Trim().PadLeft(4, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    ' Only a "Success" reply moves on to streaming the data. Any other reply
                    ' without an exception resends on the next tick and does not use up the retry
                    ' counter.
                    Dim response As String = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorNumber, m_EngineSerialPortAccess.m_byteCharArray, writeOffset, writeEndOffset, True)
                    If response = "Success" Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                lblStatus.Text = "Writing Sector " & sectorNumber.ToString() & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(writeOffset / 2).Trim().PadLeft(4, "0"c) & ")"
                Try
                    ' Writes one raw block straight to the port. A failure here goes directly to
                    ' ErrorBox without using the retry counter.
                    m_EngineSerialPortAccess.m_comPort.Write(m_EngineSerialPortAccess.m_byteCharArray, writeOffset, BLOCK_SIZE)
                Catch ex As Exception
                    ErrorBox(ex.Message, True)
                End Try

                ' Both bars move by a fixed 256 per block.
                pbSendData.Value = pbSendData.Value + 256
                pbSendDataTotal.Value = pbSendDataTotal.Value + 256
                lblProgress.Text = Convert.ToString(CInt(((pbSendDataTotal.Value - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100)) & "% Complete"


                writeOffset = writeOffset + BLOCK_SIZE
                ' The block loop ends once writeOffset reaches writeEndOffset. Both values were
                ' handed to SendWriteSectorCommand before the first block was sent.
                If writeOffset >= writeEndOffset Then
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If

            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Waits for the engine to acknowledge the whole sector before verifying.
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE
                    lblStatus.Text = "Verifing Sector " & sectorNumber.ToString() & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()
                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ' When the per-state retries run out here, one whole-sector attempt is
                        ' used up and the sector is programmed again from the erase. Only when all
                        ' three are gone is the error shown.
                        sectorRetryCount = sectorRetryCount - 1
                        If sectorRetryCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            ' Moves the overall bar back to roughly its halfway point. With a
                            ' maximum of 8193, (8193 / 2) - 1 = 4095.5, which CInt rounds to 4096.
                            pbSendDataTotal.Value = CInt((pbSendDataTotal.Maximum / 2) - 1)
                            ' A slower tick paces the next sector attempt. With 2 attempts left
                            ' the interval is 150 ms, and with 1 left it is 250 ms.
                            ' VERIFY_SECTOR_STATE sets it back to 1 ms.
                            If sectorRetryCount > 1 Then
                                tmrSendDataStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString() & " at slower rate."
                            Else
                                tmrSendDataStateMachine.Interval = 250
                                lblRetryRate.Text = "Retrying sector " & sectorNumber.ToString() & " at slowest rate."
                            End If
                            clbStatus.Items.Insert(0, lblRetryRate.Text)

                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try


            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                tmrSendDataStateMachine.Interval = 1
                lblRetryRate.Text = ""
                lblStatus.Text = "Verifing Sector " & sectorNumber.ToString() & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Compares the sector on the engine with m_byteCharArray, the same buffer that
                    ' was written.
                    m_EngineSerialPortAccess.VerifyWriteSector(sectorNumber, m_EngineSerialPortAccess.m_byteCharArray)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ' Same sector-level retry as the write check, except the tick interval is
                        ' left as it is.
                        sectorRetryCount = sectorRetryCount - 1
                        If sectorRetryCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            pbSendData.Value = 0
                            pbSendDataTotal.Value = CInt((pbSendDataTotal.Maximum / 2) - 1)
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try

            ' A pass-through state; it only moves to SET_NORMAL_PROGRAMMING_MODE_STATE.
            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE

            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' From here on the ticks run at 250 ms, since no more block streaming is done.
                tmrSendDataStateMachine.Interval = 250
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE
                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.APPEND_TO_FILE_STATE
                lblStatus.Text = "Appending SN Data to Serial Number log file"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' The power warning is hidden once the engine has been returned to normal
                ' programming mode.
                lblPowerWarning.Visible = False
                ' The state moves on only after the log write, so a failed write is tried again
                ' and the third failure shows the error.
                Try
                    WriteMfgData()
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE

                Catch ex As Exception
                    m_errorMsg = Me.m_errorMsg & vbNewLine & "Retry count of : " & m_stateRetryCount.ToString() & vbNewLine & ex.Message
                    m_stateRetryCount = m_stateRetryCount - 1
                    If m_stateRetryCount <= 0 Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

            Case STATE_MACHINE.COMPLETE_STATE
                lblNote.Text = "NOTE: This information reflects the last serial number programmed."
                lblStatus.Text = "Completed Sending Serial Number Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()


                ' The early Exit Sub skips the re-enable at the end, so the send timer stays off.
                ' The state is left at SCAN_DISABLE_STATE, so if this timer is started again it
                ' skips the port and TIU search. The read-back timer takes over.
                tmrSendDataStateMachine.Enabled = False
                m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                tmrReadBackStateMachine.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            Case STATE_MACHINE.CANCEL_STATE
                ' Closes the form and exits before the timer would be switched back on.
                Me.Close()
                Exit Sub
        End Select

        ' Re-arms the timer for the next state. Every path except COMPLETE_STATE and CANCEL_STATE
        ' reaches this line, including failed attempts that stayed in the same state.
        tmrSendDataStateMachine.Enabled = True

        Me.Cursor = Cursors.Default

    End Sub
#End Region

End Class
