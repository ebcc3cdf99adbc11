' Runs the whole engine programming session as a state machine clocked by tmrStateMachine, one
' step per tick, with m_PresentState naming the step. A session loads and converts a sound file,
' scans serial ports for a TIU, and checks the single engine on the track against the file. It
' then transfers the engine's serial number, odometer and chrono data and merges the new serial
' number data. Next the converted buffer is erased, written and verified sector by sector, the
' engine is set back to normal operation, and the data is logged. Values that must outlive a tick
' live in Static locals and form fields.
Imports System.IO.Ports

Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Almost every case follows one retry pattern. On success it clears m_errorMsg, restores
    ''' m_stateRetryCount to RETRY_COUNT and sets the next state. On an exception it appends the
    ''' message and the remaining count to m_errorMsg, decrements the count and leaves
    ''' m_PresentState alone, so the same step repeats on the next tick. Once the count reaches zero
    ''' it calls ErrorBox. If RETRY_COUNT were 3, a step failing three ticks in a row would reach
    ''' ErrorBox with three accumulated messages.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrStateMachine.Tick
        ' charIndex and endCharIndex are positions in m_MELMEZASoundFileAccess.m_dataCharSet.
        ' PREP_FOR_GET_PORTS_STATE sets both back to 0.
        Static charIndex As Integer = 0
        ' BEGIN_WRITE_SECTOR_STATE adds charIndex to the value found here after
        ' SendWriteSectorCommand. From then until the sector ends, this holds the absolute end
        ' position that WRITE_SECTOR_DATA_STATE writes up to.
        Static endCharIndex As Integer = 0
        ' -1 means no serial port has been chosen yet. GET_PORTS_STATE replaces it on its first
        ' run and no state sets it back to -1, so a search restarted from PREP_FOR_GET_PORTS_STATE
        ' continues from the last port tried rather than from the top of the list.
        Static indexPort As Integer = -1
        ' Outer retry budget for one sector. CHECK_WRITE_SECTOR_RESPONSE_STATE and
        ' VERIFY_SECTOR_STATE take one from it each time their inner m_stateRetryCount runs out,
        ' and then restart the sector at ERASE_SECTOR_STATE. Reaching 0 ends in ErrorBox. It is
        ' set to 3 before the first sector and again before each later one.
        Static retryEraseLoopCount As Integer = 3
        ' Sector currently being erased, written and verified. It starts at 0 in
        ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE and rises in COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        ' until it passes TotalSectorCount.
        Static sectorProgress As Integer = 0
        ' Highest sector number to program, inclusive, as returned by GetFileDataMaxSector for the
        ' converted file length. A value of 6 means sectors 0 through 6 are visited.
        Static TotalSectorCount As Integer = 0
        ' Counts the TIU search attempts since the last reset. It sets how many dots trail the
        ' search status text and triggers the connection warning after 50.
        Static TIU_Status_Message_Count As Integer = 0
        ' Index of the next HO EE word, 0 to 255, written one per tick in WRITE_HO_EE_PARAM_STATE.
        ' It goes back to 0 only after word 255 succeeds, so a failed word is retried with the
        ' same index.
        Static eeWordNumber As Integer = 0
        ' The timer is off while the step runs, so the modal message boxes and blocking serial
        ' calls below cannot let a second Tick re-enter this handler. The bottom of the method, or
        ' an early exit path, turns it back on.
        tmrStateMachine.Enabled = False
        ' The AppStarting cursor marks a step in progress. Several states switch to WaitCursor
        ' before long serial calls, and the bottom of the method restores Default.
        Me.Cursor = Cursors.AppStarting

        ' One case runs per tick. A case that leaves m_PresentState unchanged falls through to
        ' re-enable the timer and runs again on the next tick; so does a state with no matching
        ' case.
        Select Case m_PresentState
            Case STATE_MACHINE.SELECT_FILE_STATE
                Try
                    ' In Visual Basic a String compared with Nothing is also equal when it is
                    ' empty. Both a missing and a blank setting therefore open the default folder
                    ' under the program's startup path.
                    If My.Settings.LastSoundFileName = Nothing Then
                        dlgOpenSoundFile.InitialDirectory = System.Windows.Forms.Application.StartupPath() & "\My MELMEZA Files"
                    Else
                        ' Otherwise the starting folder is whatever m_FileUtils.TrimFileName
                        ' returns for the last loaded file path.
                        dlgOpenSoundFile.InitialDirectory = m_FileUtils.TrimFileName(My.Settings.LastSoundFileName)
                    End If
                    ' Closing or cancelling the dialog ends the session through CANCEL_STATE; only
                    ' OK goes on to load the chosen file.
                    If dlgOpenSoundFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_PresentState = STATE_MACHINE.LOAD_FILE_STATE
                    End If

                Catch ex As Exception
                    ' Any exception while preparing or showing the dialog is treated like a
                    ' cancel, and the form closes on the next tick.
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try

            Case STATE_MACHINE.LOAD_FILE_STATE
                Try
                    ' The path is remembered before conversion, so a file that fails to convert
                    ' still sets the starting folder next time.
                    My.Settings.LastSoundFileName = dlgOpenSoundFile.FileName
                    ' Later states read m_dataCharSet, m_fileEngineType, m_fileMemorySize and
                    ' m_fileContentsLength from this same object. A conversion failure here goes
                    ' to the Catch below and stops the session before any port or engine work
                    ' begins.
                    m_MELMEZASoundFileAccess.ConvertFile(dlgOpenSoundFile.FileName)

                    ' Long paths are cut to their last 47 characters behind an ellipsis so the end
                    ' of the file name stays visible. For example, a 60-character path shows as
                    ' "..." followed by its final 47 characters, 50 in all.
                    If dlgOpenSoundFile.FileName.Length < 47 Then
                        lblFileLoaded.Text = dlgOpenSoundFile.FileName
                    Else
                        lblFileLoaded.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 47)
                    End If
                    lblFileType.Text = m_MELMEZASoundFileAccess.m_fileEngineType
                    lblFileMemory.Text = m_MELMEZASoundFileAccess.m_fileMemorySize
                    ' The form switches from file selection to the instructions and status view
                    ' before the port search starts.
                    pnlInstructions.Visible = True
                    grpStatusBox.Visible = True
                    btnStartTIUSearch.Visible = False
                    btnCancel.Visible = True
                    m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE

                Catch ex As Exception
                    ' The conversion error shows both the chosen path and the exception text, then
                    ' the session is cancelled.
                    MsgBox("Sound File Error.   Try again or call for support." & vbNewLine & vbNewLine & dlgOpenSoundFile.FileName & vbNewLine & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "MELMEZA File Error")
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                'Setup the form
                pnlCustomerData.Visible = False
                ' This state is also the restart point after a low connection quality. That is why
                ' it hides the status and programming panels a previous pass may have shown.
                pnlStatus.Visible = False
                pnlProgramming.Visible = False
                grpStatusBox.Visible = True
                pnlInstructions.Visible = True
                btnCancel.Visible = True

                'Setup default operation (reset labels)
                charIndex = 0
                endCharIndex = 0

                'Dim hold FDR address
                m_engineAddress = Nothing

                'Setup the default status labels
                lblEngineAddress.Text = "??"
                lblEngineMemory.Text = "??"
                lblEngineState.Text = "Searching..."
                lblEngineType.Text = "??"
                lblPowerWarning.Visible = False

                ' Proposes the next serial number from the last one saved. Val reads the leading
                ' number, Str adds a leading space for positive values, and Trim removes it. A
                ' saved "41" gives "42"; a setting with no leading digits makes Val return 0 and
                ' so gives "1".
                lblSerialNumber.Text = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
                lblMELMEZAProductNumber.Text = txtMELMEZAProductNumber.Text
                ' Resetting the dot count makes the search status text start short for this
                ' search.
                TIU_Status_Message_Count = 0

                'Load next state
                m_PresentState = STATE_MACHINE.GET_PORTS_STATE

                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.GET_PORTS_STATE
                ' With no serial ports there is nothing to scan, so the session is cancelled
                ' instead of looping.
                If My.Computer.Ports.SerialPortNames.Count = 0 Then
                    MsgBox("Critical Error. Unable to continue." & vbNewLine & _
                           "No serial ports are detected on this computer.", _
                           MsgBoxStyle.Critical)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                Else
                    'Point to next port.
                    If indexPort = -1 Then
                        'First time init.
                        indexPort = My.Computer.Ports.SerialPortNames.Count - 1
                    Else
                        'Every other time decrement.
                        indexPort -= 1
                        'Check for end of array.
                        If indexPort < 0 Then
                            'Lets ping pong back and forth between the highest numbered port and lowest numbered port.
                            indexPort = My.Computer.Ports.SerialPortNames.Count - 1
                        End If
                    End If
                    ' indexPort walks the port list from the last entry down to 0 and then wraps
                    ' back to the last entry, one port per visit to this state. With three ports
                    ' the order is index 2, 1, 0, 2, 1 and so on.
                    m_PresentState = STATE_MACHINE.OPEN_PORT_STATE
                End If
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.OPEN_PORT_STATE
                ' In "Auto" mode the port comes from the scan index. Any other setting is a fixed
                ' port name that is tried on every visit, so the index then has no effect.
                Dim theSelectedPort As String
                'Get the next com port to open.
                If My.Settings.ComPort = "Auto" Then
                    theSelectedPort = My.Computer.Ports.SerialPortNames(indexPort)
                Else
                    theSelectedPort = My.Settings.ComPort
                End If

                Try
                    'Make sure port is initially closed
                    If m_EngineSerialPortAccess.m_comPort.IsOpen = True Then
                        ' A port left open by an earlier pass is closed first. This covers a
                        ' search that went back to GET_PORTS_STATE, and it is needed because
                        ' SerialPort rejects a PortName change while open.
                        m_EngineSerialPortAccess.m_comPort.Close()
                    End If

                    m_EngineSerialPortAccess.m_comPort.PortName = theSelectedPort
                    ' Every port is opened at 57600 baud; the other port settings stay as they
                    ' already are on m_comPort.
                    m_EngineSerialPortAccess.m_comPort.BaudRate = 57600

                    'Open Serial Port
                    m_EngineSerialPortAccess.m_comPort.Open()

                    'Goto next state
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_TIU_STATE

                Catch ex As Exception
                    ' If the port cannot be opened, the user chooses between trying the next port
                    ' (OK) and ending the session (Cancel).
                    If MsgBox("WARNING: Unable to search for TIU on " & theSelectedPort & vbNewLine & ex.Message & vbNewLine & vbNewLine & _
                            "Another running program may be using this port.", _
                            MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel) = vbOK Then
                        m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                    Else
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    End If
                End Try

                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SEARCH_FOR_TIU_STATE
                'Update status box
                lblStatus.Text = "Searching for TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & " ".PadRight(TIU_Status_Message_Count, "."c)
                ' The text above pads a single space with dots out to a total width of
                ' TIU_Status_Message_Count. A count of 0 or 1 gives no dots, and a count of 4
                ' gives a space and three dots. The count then grows by one per attempt.
                TIU_Status_Message_Count += 1
                ' The warning appears on the 51st attempt without a TIU and the count then
                ' restarts. While the search goes on, the warning returns every 51 attempts.
                If TIU_Status_Message_Count > 50 Then
                    MsgBox("WARNING: The program is having a hard time finding a TIU connected." & vbNewLine & _
                           "Confirm that all the connections are correct and cycle power on the TIU.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    TIU_Status_Message_Count = 0
                End If
                ' Inserting at index 0 keeps the newest status at the top of the list. Me.Update
                ' repaints at once because the UI thread stays busy in this handler until the step
                ' ends.
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Dim retCode As String

                Try
                    ' Any return other than "Success" or "Need Password" leaves the state
                    ' unchanged, so the same open port is asked again next tick. An exception
                    ' instead moves on to the next port through GET_PORTS_STATE.
                    retCode = m_EngineSerialPortAccess.CheckForY1EchoAndResponse
                    If retCode = "Success" Then
                        m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                    ElseIf retCode = "Need Password" Then  'SECURITY_OPTIONAL_CODE
                        m_PresentState = STATE_MACHINE.GET_PASSWORD_STATE
                    End If

                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.GET_PASSWORD_STATE  'SECURITY_OPTIONAL_CODE
                'Update status box
                lblStatus.Text = "Unlocking the TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' A failed unlock goes back to GET_PORTS_STATE, and so to a different port, rather
                ' than retrying this one.
                Try
                    'unlock the TIU for extended address support.
                    m_EngineSerialPortAccess.UnlockTIUWithPassword()
                    'Goto next state
                    m_PresentState = STATE_MACHINE.SCAN_DISABLE_STATE
                Catch ex As Exception
                    m_PresentState = STATE_MACHINE.GET_PORTS_STATE
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SCAN_DISABLE_STATE
                'Update status box
                pnlInstructions.Visible = False
                pnlStatus.Visible = True
                lblTIUFound.Text = "TIU FOUND ON " & m_EngineSerialPortAccess.m_comPort.PortName
                ' Saving the found port name replaces "Auto". While this setting holds,
                ' OPEN_PORT_STATE uses this port directly instead of scanning.
                My.Settings.ComPort = m_EngineSerialPortAccess.m_comPort.PortName
                lblStatus.Text = "Disabling Scan using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Only an exception from SendAndResponseLine counts as a failure here. The X1
                    ' sent in SET_TIU_SCAN_ENABLE_STATE near the end of the session is the
                    ' counterpart of this X0.
                    m_EngineSerialPortAccess.SendAndResponseLine("X0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.CHECK_FOR_ENGINES_STATE
                Dim engineCount As Integer
                'Update status box
                lblStatus.Text = "Checking for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                'Finds the FDR number that a new engine is set to.
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' m_engineAddress, cleared in PREP_FOR_GET_PORTS_STATE, is passed to the
                    ' search. Afterwards it is read as the address of the single engine found.
                    engineCount = m_EngineSerialPortAccess.CheckForExistingEngines(m_engineAddress)
                    ' Exactly one engine must answer. None or several end the session, because
                    ' every later command goes to one working address.
                    If engineCount = 0 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                            "No Engine was found on the track." & vbNewLine & _
                            "Place one engine on the track and retry." & vbNewLine & vbNewLine & _
                            "NOTE: Be sure the engine addess is NOT set to 0.", _
                            MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                        'Goto next state
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ElseIf engineCount > 1 Then
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                            "Multiple Engines (" & engineCount.ToString & ") were found on the track." & vbNewLine & _
                            "Place only one engine on the track and retry.", _
                            MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                        'Goto next state
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        lblEngineState.Text = "Found"
                        ' For stored values above 1, the displayed address is one lower than the
                        ' stored one: a stored "5" shows as "4", while "1" shows as "1". Later
                        ' commands send the stored value, not the displayed one.
                        m_engineAddressDisplay = IIf(CInt(m_engineAddress) > 1, CInt(m_engineAddress) - 1, m_engineAddress).ToString
                        lblEngineAddress.Text = m_engineAddressDisplay

                        'Goto next state
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_WORKING_ADDRESS_STATE
                'Update status box
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The command is "y" followed by the stored address, so a stored "5" sends
                    ' "y5" even though the label shows 4. SET_WORKING_ADDRESS_2_STATE repeats this
                    ' after programming.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_SCS_MODE_STATE
                'Update status box
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' SCS mode is set here before programming and again in SET_SCS_MODE_2_STATE
                    ' after the engine returns to normal programming mode.
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state

                    m_PresentState = STATE_MACHINE.SET_THROTTLE_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_THROTTLE_STATE
                'Update status box
                lblStatus.Text = "Setting throttle off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                ' The throttle, volume and lights steps each send one fixed command. Each advances
                ' only when SendAndResponseLine returns without an exception for the " okay"
                ' reply.
                Try
                    'Set the throttle to off
                    m_EngineSerialPortAccess.SendAndResponseLine("s0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state

                    m_PresentState = STATE_MACHINE.SET_VOLUME_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_VOLUME_STATE
                'Update status box
                lblStatus.Text = "Setting volume off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    'Set the Volume to 0 which turns off the motor sound, throttle up, down & neutral, back up, horn & bell
                    m_EngineSerialPortAccess.SendAndResponseLine("v0000", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state

                    m_PresentState = STATE_MACHINE.SET_LIGHTS_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_LIGHTS_STATE
                'Update status box
                lblStatus.Text = "Setting lights off using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    'Set all the lights to off
                    m_EngineSerialPortAccess.SendAndResponseLine("aa0", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_QUALITY_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_QUALITY_STATE
                'Update status box
                lblStatus.Text = "Checking quality of connection using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    Dim quality As Integer
                    quality = m_EngineSerialPortAccess.CheckQuality
                    ' A quality of 95 or higher continues. Anything lower is not retried on this
                    ' port; the session goes back to PREP_FOR_GET_PORTS_STATE, which resets the
                    ' form and moves on to the next port in the scan.
                    If quality >= 95 Then
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        'Goto next state
                        m_PresentState = STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                    Else
                        MsgBox("Critical Error.  Unable to continue" & vbNewLine & vbNewLine & _
                            "Track Interface Quality level is too low. (" & quality.ToString & ")" & vbNewLine & _
                            "Try to improve the Engine on the track and retry.", _
                            MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        'Goto next state
                        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.LONG_ADDRESS_SUPPORT_STATE
                'Update status box
                lblStatus.Text = "Determine long address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' ADDRESS_SUPPORT_COMPATABILITY_STATE later reads m_TIUSupportsLongAddress and
                    ' m_TIUSupportsExtendedAddress from this same object. This step and the next
                    ' must therefore run before it.
                    m_EngineSerialPortAccess.TIULongAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.EXTENDED_ADDRESS_SUPPORT_STATE
                'Update status box
                lblStatus.Text = "Determine extended address support with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.TIUExtendedAddressSupport()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.GET_ENGINE_TYPE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.GET_ENGINE_TYPE_STATE
                'Update status box
                lblStatus.Text = "Getting Engine type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The compatibility and memory checks that follow read m_engineType, m_PS3 and
                    ' m_TIU_UpdateRequired from this object, so the engine type query has to come
                    ' first.
                    m_EngineSerialPortAccess.GetEngineType()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Update status box
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    If m_EngineSerialPortAccess.m_PS3 Then
                        ' For PS3 engines the loaded sound data is adjusted through
                        ' ModifySoundFileBit before any of it is sent. The location and mask
                        ' passed are the same on every run.
                        Call m_MELMEZASoundFileAccess.ModifySoundFileBit(&H3238, &H2, True)
                    End If

                    'Goto next state
                    m_PresentState = STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.ADDRESS_SUPPORT_COMPATABILITY_STATE

                'Update status box
                lblStatus.Text = "Determine Compatability of TIU code and Sound File Size:"
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                ' Only the message is cleared here. m_stateRetryCount keeps the value
                ' GET_ENGINE_TYPE_STATE reset it to on success.
                m_errorMsg = ""

                ' The match is on the exact size text from the file. "1 MB" needs nothing, "2 MB"
                ' needs long addressing, and "4 MB", "8 MB" or "16 MB" need both long and extended
                ' addressing. Any other text ends the session.
                Select Case m_MELMEZASoundFileAccess.m_fileMemorySize
                    Case "1 MB"
                        'No check
                        m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                    Case "2 MB"
                        If Not m_EngineSerialPortAccess.m_TIUSupportsLongAddress Then
                            MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                                   "This version of the TIU code does not support long addressing," & vbNewLine & _
                                   "which is required for the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine & vbNewLine & _
                                   "Download the latest TIU code version and try again.", _
                                   MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            'Goto next state
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If
                    Case "4 MB", "8 MB", "16 MB"
                        If (Not m_EngineSerialPortAccess.m_TIUSupportsExtendedAddress) Or (Not m_EngineSerialPortAccess.m_TIUSupportsLongAddress) Then
                            MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                                   "This version of the TIU code does not support extended addressing," & vbNewLine & _
                                   "which is required for the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine & vbNewLine & _
                                   "Download the latest TIU code version and try again.", _
                                   MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                            m_PresentState = STATE_MACHINE.CANCEL_STATE
                        Else
                            'Goto next state
                            m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                        End If
                    Case Else
                        MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                               "This version of the DCS Loader code does not support the selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ")." & vbNewLine & vbNewLine & _
                               "Download the latest DCS Loader code version and try again.", _
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                End Select

                ' This check runs whatever the size check decided, and a required TIU update
                ' cancels even a file that passed. Otherwise, any state the size check did not
                ' cancel goes to ENGINE_MEMORY_SIZE_STATE.
                If m_EngineSerialPortAccess.m_TIU_UpdateRequired Then
                    MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine &
                           "This version of the TIU code does not support extended addressing," & vbNewLine &
                           "which is required for HO and PS3 O engines." & vbNewLine & vbNewLine &
                           "Download the latest TIU code version and try again.",
                           MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                ElseIf m_PresentState <> STATE_MACHINE.CANCEL_STATE Then
                    m_PresentState = STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                End If

            Case STATE_MACHINE.ENGINE_MEMORY_SIZE_STATE
                'Update status box
                lblStatus.Text = "Determine Engine memory size with TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                Try
                    m_EngineSerialPortAccess.EngineMemorySize()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Update status box
                    lblEngineMemory.Text = m_EngineSerialPortAccess.m_engineMemorySize
                    lblEngineType.Text = m_EngineSerialPortAccess.m_engineType

                    ' Val reads the leading number of each size text. "4 MB" against "2 MB"
                    ' compares 4 with 2 and rejects the file, while "2 MB" against "16 MB"
                    ' compares 2 with 16 and passes.
                    If Val(m_MELMEZASoundFileAccess.m_fileMemorySize) > Val(m_EngineSerialPortAccess.m_engineMemorySize) Then
                        MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                               "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is not compatable " & vbNewLine & _
                               "with the Engine memory size (" & m_EngineSerialPortAccess.m_engineMemorySize & ")." & vbNewLine & vbNewLine & _
                               "Select a different File or Engine and try again.", _
                               MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                        ' On a size mismatch, and likewise on the type mismatch below, the file
                        ' labels are cleared and the session returns to SELECT_FILE_STATE with the
                        ' port still open. Loading a new file then passes through
                        ' PREP_FOR_GET_PORTS_STATE and OPEN_PORT_STATE, which closes and reopens
                        ' the port.
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"
                        'Goto next state
                        m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                    Else
                        If CheckSoundFileCompatability() = False Then
                            MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                                   "The selected Sound File type (" & m_MELMEZASoundFileAccess.m_fileEngineType & ") is not" & vbNewLine & _
                                   "compatable with the Engine type (" & m_EngineSerialPortAccess.m_engineType & ")." & vbNewLine & vbNewLine & _
                                   "Select a different File or Engine and try again.", _
                                   MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                            pnlStatus.Visible = False
                            pnlInstructions.Visible = True
                            lblFileLoaded.Text = ""
                            lblFileMemory.Text = "??"
                            lblFileType.Text = "??"
                            'Goto next state
                            m_PresentState = STATE_MACHINE.SELECT_FILE_STATE
                        Else
                            'Goto next state
                            m_PresentState = STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                        End If
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.TRANSFER_MFG_DATA_STATE
                'Update status box
                lblStatus.Text = "Transfer SN Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' The transfer, loader, odometer, chrono and checksum steps all receive the
                    ' same m_dataCharSet buffer. The erase and write loop later streams that
                    ' buffer to the engine, so all of these steps must finish before
                    ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE.
                    m_EngineSerialPortAccess.TransferMfgData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Only dealer builds insert loader data; both paths then continue with the
                    ' odometer transfer.
                    If My.Settings.DealerVersion Then
                        'Goto next state
                        m_PresentState = STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                    Else
                        'Goto next state
                        m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                    End If
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.DEALER_INSERT_LOADER_INFO_STATE
                'Update status box
                lblStatus.Text = "Sending Loader Data to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    m_EngineSerialPortAccess.InsertLoaderData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.TRANSFER_ODOMETER_DATA_STATE
                'Update status box
                lblStatus.Text = "Transfer Odometer Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    m_EngineSerialPortAccess.TransferOdometerData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.TRANSFER_CHRONOMETER_DATA_STATE
                'Update status box
                lblStatus.Text = "Transfer Chrono Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    m_EngineSerialPortAccess.TransferChronoData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.MERGE_NEW_MFG_DATA_STATE
                ' Set message on status bar
                lblStatus.Text = "Merging the new SN Data to the existing Engine Sector Data"
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    ' MergeMfgData sits between the data transfers and the checksum step, so the
                    ' checksum is calculated after the merge.
                    MergeMfgData()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Goto next state
                    m_PresentState = STATE_MACHINE.CALCULATE_CHECKSUM_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.CALCULATE_CHECKSUM_STATE
                'Update status box
                lblStatus.Text = "Calculate Checksum Data from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try

                    m_EngineSerialPortAccess.CalculateChecksumData(m_MELMEZASoundFileAccess.m_dataCharSet)
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' Only PS3 engines read EIS fields, and inside this branch m_PS3 is already
                    ' true, so the boiler read always comes before the flash read. The boiler
                    ' fields are cleared first. If the tolerated boiler read leaves
                    ' m_EISBoilerAddress at Nothing, the boiler size check in
                    ' PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE is not applied.
                    If m_EngineSerialPortAccess.m_PS3 Then

                        'EIS Fields
                        m_EngineSerialPortAccess.m_EISBoilerAddress = Nothing
                        m_EngineSerialPortAccess.m_EISBoilerMaxLength = Nothing

                        'Goto next state
                        If m_EngineSerialPortAccess.m_PS3 Then
                            'Read the PS3 Boiler EIS fields as well.
                            m_PresentState = STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE
                        Else
                            m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                        End If
                    Else
                        'Goto next state
                        m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.READ_BOILER_EIS_FIELD_STATE

                'STEAM engines only.

                'Update status box
                lblStatus.Text = "Reading the Boiler EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try

                    ' Both EIS reads pass m_EIS_PRIMARY_BASE_ADDRESS and differ only in the second
                    ' argument: the boiler one here, the DSP one in READ_EIS_FIELD_STATE.
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_BOILER_FW)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Goto next state
                    m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE

                Catch ex As Exception

                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ' Boiler read failures are tolerated. After the third one the load carries
                        ' on with the flash EIS read, with its own three tries, and the boiler
                        ' fields keep whatever value they had.
                        m_stateRetryCount = RETRY_COUNT
                        ' m_errorMsg is not cleared on this path, so the boiler failure text is
                        ' carried into any error report from the flash read.
                        m_PresentState = STATE_MACHINE.READ_EIS_FIELD_STATE
                    End If
                End Try

            Case STATE_MACHINE.READ_EIS_FIELD_STATE
                'Update status box
                lblStatus.Text = "Reading Flash EIS fields from the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try

                    ' The PS3 size check in PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE reads
                    ' m_EISDSPAddress from this same object after this step.
                    m_EngineSerialPortAccess.ReadEISFields(m_EngineSerialPortAccess.m_EIS_PRIMARY_BASE_ADDRESS, m_EngineSerialPortAccess.m_EIS_TPL_DSP)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE

                Catch ex As Exception

                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_FAST_PROGRAMMING_MODE_STATE
                'Update status box
                lblStatus.Text = "Change to fast programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try

                    ' Lf is sent once before the sector loop. SET_NORMAL_PROGRAMMING_MODE_STATE
                    ' sends Lc once every sector and EE word is done.
                    m_EngineSerialPortAccess.SendAndResponseLine("Lf", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    ' Engines reporting "1 MB" get an extra flash identification step; every other
                    ' size goes straight to the sector loop.
                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Then
                        'Goto next state
                        m_PresentState = STATE_MACHINE.GET_1M_FLASH_TYPE_STATE
                    Else
                        'Goto next state
                        m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception

                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.GET_1M_FLASH_TYPE_STATE
                'Update status box
                lblStatus.Text = "Checking 1 MB Flash Type using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()
                Try
                    ' Unlike the other steps, success here does not reset m_errorMsg or
                    ' m_stateRetryCount. PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE resets both on the
                    ' next tick.
                    m_EngineSerialPortAccess.Identify1MFlash()
                    'Goto next state
                    m_PresentState = STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try

                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
                ' A 1 ms interval lets the erase, write and verify loop run a step on almost every
                ' pass of the message loop. The retry paths and the closing states change it.
                tmrStateMachine.Interval = 1
                ' Set message on status bar
                lblStatus.Text = "Sending the Sound File to the Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                ' The same tail truncation as the loaded-file label, but at 65 characters.
                If dlgOpenSoundFile.FileName.Length < 65 Then
                    lblFileName.Text = dlgOpenSoundFile.FileName
                Else
                    lblFileName.Text = "..." & Microsoft.VisualBasic.Right(dlgOpenSoundFile.FileName, 65)
                End If

                pnlInstructions.Visible = False
                pnlStatus.Visible = False
                pnlProgramming.Visible = True
                lblPowerWarning.Visible = True

                ' The whole converted file length is turned into the last sector number to
                ' program. ConvertSectorToAddress below turns one past that sector back into a
                ' progress scale.
                TotalSectorCount = m_EngineSerialPortAccess.GetFileDataMaxSector(m_MELMEZASoundFileAccess.m_fileContentsLength)

                'Check that file is not larger than the engine can handle.
                If (m_EngineSerialPortAccess.m_PS3 AndAlso m_MELMEZASoundFileAccess.m_fileContentsLength > Val("&H" & m_EngineSerialPortAccess.m_EISDSPAddress)) Then
                    ' For PS3 engines the file must not extend past the DSP location. Val with an
                    ' "&H" prefix reads m_EISDSPAddress as hexadecimal, so a value of "200000"
                    ' would mean 2097152, and a longer file would be refused.
                    MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                           "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is too large for the " & vbNewLine & _
                           "Engine's DSP memory location of (" & m_EngineSerialPortAccess.m_EISDSPAddress & ")." & vbNewLine & vbNewLine & _
                           "Select a different File or Engine and try again.", _
                           MsgBoxStyle.Critical)
                    pnlStatus.Visible = False
                    pnlInstructions.Visible = True
                    lblFileLoaded.Text = ""
                    lblFileMemory.Text = "??"
                    lblFileType.Text = "??"

                    'Goto next state
                    m_PresentState = STATE_MACHINE.CANCEL_STATE
                    ' Exit Sub skips the bottom of the handler, so the timer and cursor are
                    ' restored here. CANCEL_STATE then closes the form on the next tick.
                    tmrStateMachine.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                'Check that file is not larger than the engine can handle.
                If (m_EngineSerialPortAccess.m_PS3 And m_EngineSerialPortAccess.m_EISBoilerAddress <> Nothing) Then
                    ' This check applies only to PS3 engines whose m_EISBoilerAddress is not
                    ' empty. It is skipped when the tolerated boiler read left the field as
                    ' CALCULATE_CHECKSUM_STATE cleared it. Like the DSP check, it reads the
                    ' address as hexadecimal.
                    If (m_MELMEZASoundFileAccess.m_fileContentsLength > Val("&H" & m_EngineSerialPortAccess.m_EISBoilerAddress)) Then
                        MsgBox("Critical Error. Unable to continue." & vbNewLine & vbNewLine & _
                               "The selected Sound File size (" & m_MELMEZASoundFileAccess.m_fileMemorySize & ") is too large for the " & vbNewLine & _
                               "Engine's Boiler code memory location of (" & m_EngineSerialPortAccess.m_EISBoilerAddress & ")." & vbNewLine & vbNewLine & _
                               "Select a different File or Engine and try again.", _
                               MsgBoxStyle.Critical)
                        pnlStatus.Visible = False
                        pnlInstructions.Visible = True
                        lblFileLoaded.Text = ""
                        lblFileMemory.Text = "??"
                        lblFileType.Text = "??"

                        'Goto next state
                        m_PresentState = STATE_MACHINE.CANCEL_STATE
                        tmrStateMachine.Enabled = True
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If

                'Set the progress bar scale to double the sector count for programming (erase & write alternate bars.)
                'A single loop in the Status machine will both erase & then write There for 2 progress bar increments for each sector.
                pbSendDataTotal.Maximum = (CType(m_EngineSerialPortAccess.ConvertSectorToAddress(TotalSectorCount + 1), Integer) * 2) + 1
                sectorProgress = 0
                pbSendDataTotal.Minimum = 0
                ' g_StartSendTime feeds the elapsed-time and average calculation in
                ' COMPLETE_STATE.
                g_StartSendTime = TimeOfDay
                lblStartTime.Text = "Started at: " & TimeOfDay.ToShortTimeString
                'Calculate the total sending time & display.
                Dim loadMinutes As Integer = CType((My.Settings.Average1KBSendTimeInSec * (m_MELMEZASoundFileAccess.m_fileContentsLength / 1000)), Integer)
                Dim totalTime As Date = TimeOfDay
                totalTime = totalTime.AddMinutes(loadMinutes)
                lblLoadTime.Text = loadMinutes.ToString & " MINUTES   ( " & totalTime.ToShortTimeString & " )"
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
                ' Each program run starts the first sector with the full three-pass sector retry
                ' budget.
                retryEraseLoopCount = 3

                'Goto next state
                m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.ERASE_SECTOR_STATE

                ' For PS3 engines, arriving at sector 2 or 3 jumps to 4, so the sequence is 0, 1,
                ' 4, 5 and onward. The check runs on every entry, including restarts after a
                ' failed sector.
                If (m_EngineSerialPortAccess.m_PS3) Then
                    ' Skips turbine section and goes directly to the DSP.
                    If sectorProgress = 2 Or sectorProgress = 3 Then sectorProgress = 4
                End If

                lblStatus.Text = "Erasing Sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName

                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' A failed erase retries only the erase on the next tick. The wider
                    ' retryEraseLoopCount restart applies only to the write response and verify
                    ' steps.
                    m_EngineSerialPortAccess.EraseAndVerifySector(sectorProgress)

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.BEGIN_WRITE_SECTOR_STATE
                'Set message on status bar
                lblStatus.Text = "Writing Sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(charIndex / 2).Trim.PadLeft(6, "0"c) & ")"
                ' The bracketed number is charIndex / 2 in hexadecimal, padded to six digits, so
                ' charIndex 131072 shows as 010000. Hex rounds the halved value to a whole number.
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    Dim sectorNumberResponse As String

                    ' After the call, the value in endCharIndex is added to charIndex to make an
                    ' absolute end. For example, charIndex 8192 with 4096 left in endCharIndex
                    ' gives an end of 12288.
                    sectorNumberResponse = m_EngineSerialPortAccess.SendWriteSectorCommand(sectorProgress, m_MELMEZASoundFileAccess.m_dataCharSet, charIndex, endCharIndex, True)
                    ' A reply other than "Success" or "Skipped" changes nothing, and the command
                    ' is sent again next tick without using up a retry.
                    If sectorNumberResponse = "Success" Then
                        endCharIndex += charIndex
                        pbSendData.Minimum = charIndex
                        pbSendData.Maximum = endCharIndex

                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        'Goto next state
                        m_PresentState = STATE_MACHINE.WRITE_SECTOR_DATA_STATE
                    ElseIf sectorNumberResponse = "Skipped" Then
                        ' On "Skipped" the sector's characters are counted as sent without being
                        ' written. charIndex jumps to the end, the bars catch up, and the write,
                        ' response and verify states are bypassed.
                        endCharIndex += charIndex
                        pbSendData.Minimum = charIndex
                        pbSendData.Maximum = endCharIndex
                        charIndex = endCharIndex
                        pbSendDataTotal.Value = charIndex
                        pbSendData.Value = charIndex
                        ' Progress is the rounded share of the total bar covered by charIndex.
                        ' With a bar from 0 to 2001 and charIndex at 1000, it reads 50% Complete.
                        lblProgress.Text = Convert.ToString((CType(((charIndex - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100, Integer))) & "% Complete"
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        'Goto next state
                        m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.WRITE_SECTOR_DATA_STATE

                'Set message on status bar
                lblStatus.Text = "Writing Sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "    (" & Hex(charIndex / 2).Trim.PadLeft(6, "0"c) & ")"

                Try
                    ' One BLOCK_SIZE slice of the buffer, starting at charIndex, is written per
                    ' tick, so a span of eight blocks takes eight ticks and the form can repaint
                    ' in between. A write failure goes straight to ErrorBox without using the
                    ' retry count.
                    m_EngineSerialPortAccess.m_comPort.Write(m_MELMEZASoundFileAccess.m_dataCharSet, charIndex, BLOCK_SIZE)
                Catch ex As Exception
                    ErrorBox(m_errorMsg & vbNewLine & ex.Message, True)
                End Try

                ' charIndex advances by a full block each tick, and this state is left once
                ' charIndex reaches or passes endCharIndex.
                charIndex += BLOCK_SIZE
                pbSendDataTotal.Value = charIndex
                pbSendData.Value = charIndex
                lblProgress.Text = Convert.ToString((CType(((charIndex - pbSendDataTotal.Minimum) / (pbSendDataTotal.Maximum - pbSendDataTotal.Minimum)) * 100, Integer))) & "% Complete"

                If charIndex >= endCharIndex Then
                    'Goto next state
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' The engine's response to the sector write is read only after the whole span
                    ' has been sent.
                    m_PresentState = STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                End If
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.CHECK_WRITE_SECTOR_RESPONSE_STATE
                Try
                    Me.Cursor = Cursors.WaitCursor
                    m_EngineSerialPortAccess.CheckWriteSectorResponse()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT

                    'Goto next state
                    m_PresentState = STATE_MACHINE.VERIFY_SECTOR_STATE

                    ' Set message on status bar
                    lblStatus.Text = "Verifing Sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                    Me.Update()

                Catch ex As Exception
                    Me.UseWaitCursor = False
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ' When the inner retries run out, the outer budget decides. The first
                        ' exhaustion restarts the sector at a 150 ms interval and the second at
                        ' 550 ms. The third, with retryEraseLoopCount at 0, goes to ErrorBox.
                        retryEraseLoopCount -= 1
                        If retryEraseLoopCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT

                            If retryEraseLoopCount > 1 Then
                                tmrStateMachine.Interval = 150
                                lblRetryRate.Text = "Retrying sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " at slower rate."
                            Else
                                tmrStateMachine.Interval = 550
                                lblRetryRate.Text = "Retrying sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " at slowest rate."
                            End If

                            ' The slowed interval stays in force until VERIFY_SECTOR_STATE sets it
                            ' back to 1 ms.
                            clbStatus.Items.Insert(0, lblRetryRate.Text)
                            'Goto next state
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.VERIFY_SECTOR_STATE
                ' Reaching verify means the write response was accepted, so full speed is restored
                ' and the retry-rate note is cleared.
                tmrStateMachine.Interval = 1
                lblRetryRate.Text = ""
                'Set message on status bar
                lblStatus.Text = "Verifing Sector " & sectorProgress.ToString & " of " & TotalSectorCount.ToString & " from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor

                    m_EngineSerialPortAccess.VerifyWriteSector(sectorProgress, m_MELMEZASoundFileAccess.m_dataCharSet)

                    ' The file was successfuly sent sector by sector.  
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ' Verify failures draw on the same retryEraseLoopCount as the write
                        ' response check. Together they allow two restarts of the sector before
                        ' the third exhaustion reaches ErrorBox. A restart from here keeps the
                        ' current timer interval.
                        retryEraseLoopCount -= 1
                        If retryEraseLoopCount = 0 Then
                            ErrorBox(m_errorMsg, True)
                        Else
                            'Reset the both proress bars to restart the program and erase.
                            pbSendData.Value = pbSendData.Minimum
                            ' The total bar is set to half its maximum minus one, converted to
                            ' Integer. With a maximum of 2001 that is 999.5, which becomes 1000.
                            pbSendDataTotal.Value = CType((pbSendDataTotal.Maximum / 2) - 1, Integer)
                            m_errorMsg = ""
                            m_stateRetryCount = RETRY_COUNT
                            'Goto next state
                            m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                        End If
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
                ' Sectors run from 0 through TotalSectorCount inclusive. With TotalSectorCount 6
                ' the loop programs 0 to 6, or 0, 1, 4, 5 and 6 for PS3 engines. Each new sector
                ' gets a fresh outer retry budget.
                sectorProgress += 1
                If sectorProgress <= TotalSectorCount Then
                    retryEraseLoopCount = 3

                    'Go to the beginning and program the next sector.
                    'Goto next state
                    m_PresentState = STATE_MACHINE.ERASE_SECTOR_STATE
                    '--------------------------------------------------------------------------------
                    'End of Programming Loop.
                Else
                    If m_EngineSerialPortAccess.m_PS3 Then
                        'Go to PS3, 7-D Repair Cal Parameters.
                        pbSendData.Minimum = 0
                        ' PS3 engines then write 256 EE words, so the per-sector bar is rescaled
                        ' to 0–255 to follow eeWordNumber.
                        pbSendData.Maximum = 255


                        'Goto next state
                        m_PresentState = STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                    Else
                        'Goto next state
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    End If
                End If

            Case STATE_MACHINE.WRITE_HO_EE_PARAM_STATE
                tmrStateMachine.Interval = 1

                'Set message on status bar
                lblStatus.Text = "Sending HO Engine EE data using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName & "   (" & Hex(eeWordNumber).Trim.PadLeft(2, "0"c) & ")"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' Get the appropriate hex startup address.
                    Dim eepromHoEngineOffset As Integer = &H8000
                    ' Words 0 to 127 come from the buffer at &H8000 and words 128 to 255 from
                    ' &HC000; And 127 restarts the index within each half. Word 130 reads the two
                    ' characters at &HC000 + 4 and &HC000 + 5.
                    If eeWordNumber > 127 Then
                        eepromHoEngineOffset = &HC000
                    End If

                    ' Get the next data word.
                    Dim eepromHoEngineDataString As String = m_MELMEZASoundFileAccess.m_dataCharSet(eepromHoEngineOffset + (eeWordNumber And 127) * 2).ToString & m_MELMEZASoundFileAccess.m_dataCharSet(eepromHoEngineOffset + (eeWordNumber And 127) * 2 + 1).ToString

                    ' Each call sends one word with its index. A failure leaves eeWordNumber
                    ' unchanged, so the same word is retried.
                    m_EngineSerialPortAccess.WriteHOEngineEEParameters(eeWordNumber, eepromHoEngineDataString)

                    pbSendData.Value = eeWordNumber
                    eeWordNumber += 1
                    ' After word 255 the index returns to 0 and the session leaves the EE loop.
                    If eeWordNumber > 255 Then
                        eeWordNumber = 0
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                        'Goto next state
                        m_PresentState = STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                    Else
                        m_errorMsg = ""
                        m_stateRetryCount = RETRY_COUNT
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_NORMAL_PROGRAMMING_MODE_STATE
                ' The closing steps run at a 250 ms interval now that the fast sector loop is
                ' over.
                tmrStateMachine.Interval = 250
                'Update status box
                lblStatus.Text = "Change to normal programming mode for Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try

                    m_EngineSerialPortAccess.SendAndResponseLine("Lc", " okay")

                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    ' Comparison binds tighter than Or, so the test reads m_HO_S Or m_3V_O_G Or
                    ' (m_5V_O = True). With Boolean flags, any one of them being set sends the
                    ' session through the parameter-sector erase.
                    If m_EngineSerialPortAccess.m_HO_S Or m_EngineSerialPortAccess.m_3V_O_G Or m_EngineSerialPortAccess.m_5V_O = True Then
                        'Goto next state
                        m_PresentState = STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                    Else
                        'Goto next state
                        m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                    End If

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.ERASE_PARAMETER_SECTORS_STATE
                'Update status box
                lblStatus.Text = "Erase Parameter Sectors from Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                Try
                    Me.Cursor = Cursors.WaitCursor

                    ' The sectors erased depend on the engine's memory size text: 1 and 2 for "1
                    ' MB", 2 and 3 for "2 MB". Any other size erases none and still proceeds. If
                    ' the second erase fails, the retry erases both again.
                    If m_EngineSerialPortAccess.m_engineMemorySize = "1 MB" Then
                        m_EngineSerialPortAccess.EraseAndVerifySector(1)
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                    ElseIf m_EngineSerialPortAccess.m_engineMemorySize = "2 MB" Then
                        m_EngineSerialPortAccess.EraseAndVerifySector(2)
                        m_EngineSerialPortAccess.EraseAndVerifySector(3)
                    End If
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_WORKING_ADDRESS_2_STATE
                'Update status box
                lblStatus.Text = "Setting working engine address " & m_engineAddressDisplay & " using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The working address and SCS mode are set again after leaving fast
                    ' programming mode, using the same stored address as before programming.
                    m_EngineSerialPortAccess.SendAndResponseLine("y" & m_engineAddress, " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_SCS_MODE_2_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_SCS_MODE_2_STATE
                'Update status box
                lblStatus.Text = "Setting SCS mode of TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SetSCSMode()
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state

                    m_PresentState = STATE_MACHINE.SEND_STARTUP_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SEND_STARTUP_STATE
                'Update status box
                lblStatus.Text = "Sending shutdown using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    m_EngineSerialPortAccess.SendAndResponseLine("u4", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state

                    m_PresentState = STATE_MACHINE.SEND_FEATURE_RESET_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SEND_FEATURE_RESET_STATE
                'Update status box
                lblStatus.Text = "Sending Feature Reset using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' The read timeout is raised to 1500 ms only around F0 and set back to 500 ms
                    ' afterwards. If F0 throws, the reset line is skipped and the longer timeout
                    ' remains until a retry sets it again.
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 1500
                    m_EngineSerialPortAccess.SendAndResponseLine("F0", " okay")
                    m_EngineSerialPortAccess.m_comPort.ReadTimeout = 500
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE

                    ' The progress text is set to 100% directly once the feature reset has
                    ' succeeded.
                    lblProgress.Text = "100% Complete"

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.SET_TIU_SCAN_ENABLE_STATE
                'Update status box
                lblStatus.Text = "Setting TIU scan enable using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()

                Try
                    ' X1 undoes the X0 sent in SCAN_DISABLE_STATE before any engine command.
                    m_EngineSerialPortAccess.SendAndResponseLine("X1", " okay")
                    m_errorMsg = ""
                    m_stateRetryCount = RETRY_COUNT
                    'Goto next state
                    m_PresentState = STATE_MACHINE.APPEND_TO_FILE_STATE

                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.APPEND_TO_FILE_STATE
                'Update status box
                lblStatus.Text = "Appending SN Data to Dealer Number log file"
                clbStatus.Items.Insert(0, lblStatus.Text)
                Me.Update()
                ' The power warning is hidden here because every engine command has finished; only
                ' the log write remains.
                lblPowerWarning.Visible = False

                Try
                    ' WriteMfgData runs last, so the log is written only after the engine load has
                    ' completed. Success here does not reset the retry state, which no later state
                    ' uses.
                    WriteMfgData()
                    'Goto next state
                    m_PresentState = STATE_MACHINE.COMPLETE_STATE
                Catch ex As Exception
                    m_errorMsg &= vbNewLine & "Retry count of : " & m_stateRetryCount.ToString & vbNewLine & ex.Message
                    m_stateRetryCount -= 1
                    If (m_stateRetryCount <= 0) Then
                        ErrorBox(m_errorMsg, True)
                    End If
                End Try
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.COMPLETE_STATE
                'Update status box
                lblStatus.Text = "Completed Sending Sound file to Engine using TIU on " & m_EngineSerialPortAccess.m_comPort.PortName
                clbStatus.Items.Insert(0, lblStatus.Text)

                Me.Update()

                System.Media.SystemSounds.Exclamation.Play()

                'calculate total program time, update the running average of load write time.
                Dim totalMinutes As Double
                Dim totalTime As Date = TimeOfDay
                Dim time As System.TimeSpan = totalTime.Subtract(g_StartSendTime)
                ' Only whole hours and minutes count and seconds are dropped, so 1 h 23 min 50 s
                ' gives 83 minutes.
                totalMinutes = CType(((time.Hours * 60) + time.Minutes), Double)

                ' The stored figure is averaged with the new one, so each run weighs as much as
                ' all earlier runs together: 0.1 and 0.083 give 0.0915. The setting changes only
                ' when okToCalcTime is set.
                If okToCalcTime Then
                    Dim minutesPer1KB As Double
                    ' Minutes per thousand are based on m_maxCharAddress halved, not on the file
                    ' length used for the estimate. 83 minutes with an m_maxCharAddress of 2000000
                    ' gives 83 / 1000 = 0.083.
                    minutesPer1KB = totalMinutes / ((m_EngineSerialPortAccess.m_maxCharAddress / 2) / 1000)

                    ' Load time seems dependent on throttle and in motion... hard to calculate. Keep running average.
                    My.Settings.Average1KBSendTimeInSec = (My.Settings.Average1KBSendTimeInSec + minutesPer1KB) / 2
                End If
                MsgBox("Sending the Serial Number Data and the" & vbNewLine & "Sound File to the Engine is Complete!" & vbNewLine & vbNewLine & "Completed at: " & TimeOfDay.ToShortTimeString & vbNewLine & "Total time was " & totalMinutes.ToString & " minutes.", Microsoft.VisualBasic.MsgBoxStyle.Information)

                ' The state is set to CANCEL_STATE before Close, and Exit Sub skips the re-enable
                ' at the bottom, so the timer stays off.
                m_PresentState = STATE_MACHINE.CANCEL_STATE
                Me.Close()
                Exit Sub
                '--------------------------------------------------------------------------------
            Case STATE_MACHINE.CANCEL_STATE
                ' Every cancel path ends here. Leaving through Exit Sub keeps the timer disabled
                ' while the form closes.
                Me.Close()
                Exit Sub
                '--------------------------------------------------------------------------------
        End Select  ' Case m_PresentState

        ' Every step that did not exit early or close the form arrives here. The timer is re-armed
        ' so the state chosen above runs on the next tick.
        tmrStateMachine.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

End Class
