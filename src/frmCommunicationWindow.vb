''' <summary>
''' Opens a serial port through a timer-driven state machine, copies whatever the port has received
''' into txtReceive on every tick, and lets the user send typed keys, fixed command strings and an
''' H2/H3 unlock exchange, with sent text logged in txtSend. tmrStateMachine_Tick, ErrorBox and
''' FormClosing share m_PresentState. A failed open or read calls ErrorBox, where Retry leaves the
''' state unchanged so the same step repeats on the next tick, and Cancel sets CANCEL_STATE so the
''' next tick closes the form. FormClosing asks for confirmation unless the state is already
''' CANCEL_STATE, then closes the port. Every send handler checks IsOpen first, so nothing is
''' written until the open state has succeeded.
''' </summary>
Public Class frmCommunicationWindow
    Dim m_EngineSerialPortAccess As New class_EngineSerialPort
    Dim m_errorMsg As String = ""
    ''' <summary>
    ''' m_stateRetryCount starts at this value and ErrorBox resets it to this value whenever the
    ''' user chooses Retry.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3
    Dim m_stateRetryCount As Integer = RETRY_COUNT
    ''' <summary>
    ''' The first tick sees OPEN_PORT_STATE and opens the port; only a successful Open moves on, and
    ''' only ErrorBox sets CANCEL_STATE.
    ''' </summary>
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.OPEN_PORT_STATE

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reached from btnCancel, the window's own close box, or the CANCEL_STATE tick. The question
    ''' uses DefaultButton2, so pressing Enter answers No and keeps the window open.
    ''' </summary>
    Private Sub frmCommunicationWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_PresentState <> STATE_MACHINE.CANCEL_STATE Then        'when already closing - just do it
            If MsgBox("Are you sure you want to close" & vbCrLf & "the Communications Window?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                ' Cancelling the close leaves the port open and the timer running, so receiving
                ' carries on as before.
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Every close that is not cancelled reaches this line, whether the user started it or the
        ' state machine did.
        If Me.SerialPortAccess.IsOpen Then Me.SerialPortAccess.Close()
        mdiLoaderParent.EnableChoices(True)        'should have been enabled when we got here
    End Sub

    ''' <summary>
    ''' Each tick runs one step for the current state. The timer stays off during the step because
    ''' ErrorBox shows modal boxes, and without this the next tick could run the same step again
    ''' while a box is still open.
    ''' </summary>
    Private Sub tmrStateMachine_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStateMachine.Tick
        Static index As Integer = -1

        tmrStateMachine.Enabled = False         'disable timer until done with this turn

        Select Case m_PresentState
            Case STATE_MACHINE.OPEN_PORT_STATE
                ' The port name comes from My.Settings.ComPort and the speed is fixed at 57600;
                ' parity, data bits and stop bits are not set here, so they stay as the port
                ' already has them, whatever the status text says.
                Me.SerialPortAccess.PortName = My.Settings.ComPort
                Me.SerialPortAccess.BaudRate = 57600
                lblStatus.Text = "Trying to open the Serial Port " & Me.SerialPortAccess.PortName & " at " & Me.SerialPortAccess.BaudRate.ToString & ", N, 8, 1"
                Try
                    ' Closing a port that is already open first lets Open run again on the same
                    ' port without failing.
                    If SerialPortAccess.IsOpen Then SerialPortAccess.Close()    ' Added to solve problem of com port not being closed when loader fails during initialize process
                    Me.SerialPortAccess.Open()
                    ' Reached only after Open succeeds. On failure the state stays
                    ' OPEN_PORT_STATE, so Retry in ErrorBox makes the next tick try to open the
                    ' port again.
                    m_PresentState = STATE_MACHINE.SEARCH_FOR_RECEIVE
                Catch ex As Exception
                    ErrorBox("Unable to open the specified serial port." & vbCrLf & ex.Message, True)
                End Try

            Case STATE_MACHINE.SEARCH_FOR_RECEIVE
                ' This state never changes by itself, so this step repeats on every tick for as
                ' long as the window is open.
                lblStatus.Text = "Connected to Serial Port " & Me.SerialPortAccess.PortName & " at " & Me.SerialPortAccess.BaudRate.ToString & ", N, 8, 1"
                ' Update repaints the form at once, so the new status is drawn before the read
                ' runs.
                Me.Update()

                Try
                    ' ReadExisting returns only what is already buffered and does not wait. A read
                    ' error is shown; Retry reads again on the next tick.
                    txtReceive.Text &= Me.SerialPortAccess.ReadExisting
                Catch ex As Exception
                    ErrorBox("Unable to read the serial port." & vbCrLf & ex.Message, True)
                End Try

            Case STATE_MACHINE.CANCEL_STATE
                ' FormClosing sees CANCEL_STATE here and closes without asking. Exit Sub skips
                ' re-enabling the timer, so no more ticks run.
                Me.Close()
                Exit Sub

        End Select

        ' Re-enabling the timer is what schedules the next step, including a retry of a failed
        ' open.
        tmrStateMachine.Enabled = True      're-enable timer for another pass
    End Sub

    ''' <summary>
    ''' Plays the system asterisk sound, then shows the error along with the title, the state name
    ''' and the current status. The Retry/Cancel form sets CANCEL_STATE on Cancel. On Retry it
    ''' clears m_errorMsg, resets m_stateRetryCount and leaves the state alone, so the failed step
    ''' runs again. The OK-only form sets CANCEL_STATE once OK comes back. Both callers in this form
    ''' pass True.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, ByVal Optional retryButton As Boolean = True)
        System.Media.SystemSounds.Asterisk.Play()


        If retryButton Then
            ' m_PresentState.ToString gives the enum member name, for example "OPEN_PORT_STATE",
            ' so the box shows which step failed.
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If

        Else
            'this was a cancel for sure - do not offer cancel option
            If MsgBox("An Error has occured during " & vbCrLf & lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & m_PresentState.ToString & vbCrLf & lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If

        End If

    End Sub

    Private Sub lnkShowInstructions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShowInstructions.LinkClicked
        pnlInstructions.Visible = True
    End Sub

    Private Sub lnkHideInstructions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHideInstructions.LinkClicked
        pnlInstructions.Visible = False
    End Sub

    Private Sub btnClearReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearReceive.Click
        txtReceive.Text = ""
    End Sub

    Private Sub btnClearSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSend.Click
        txtSend.Text = ""
    End Sub

    ''' <summary>
    ''' Each key goes to the port as soon as it is pressed, not when a line is finished. e.Handled
    ''' is not set, so the character still appears in txtSend. When the port is closed, nothing is
    ''' sent but typing still works.
    ''' </summary>
    Private Sub txtSend_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSend.KeyPress
        If SerialPortAccess.IsOpen Then

            ' Both Enter (CR) and LF go out as the two-character CR LF pair, so the device sees
            ' the same line end whichever key produced it.
            If e.KeyChar = vbCr Or e.KeyChar = vbLf Then
                SerialPortAccess.Write(vbCrLf)
            Else
                SerialPortAccess.Write(e.KeyChar.ToString)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs a two-step exchange. It sends H2, reads one reply line, and takes the four characters
    ''' after "H2 ". It passes them to class_TIUPassword.CalculatePassword, sends H3 plus the
    ''' result, and expects "H3&lt;password&gt; okay" back. A first reply of the wrong form, or a
    ''' second reply without the expected text, throws ApplicationException.
    ''' </summary>
    Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click

        If SerialPortAccess.IsOpen Then
            Dim password As String
            Dim unlockterm As New class_TIUPassword
            Dim instring As String

            Dim h2Index As Integer

            Try
                ' Throwing away whatever is already buffered makes the next ReadLine return the
                ' answer to H2 and not old device output.
                SerialPortAccess.ReadExisting()

                SerialPortAccess.WriteLine("H2" + vbCr)
                ' txtSend logs the command with CR LF, while the reply added to txtReceive has no
                ' line break, so the receive log runs replies together.
                txtSend.Text &= "H2" & vbCrLf


                ' ReadLine blocks the UI thread until a NewLine arrives or ReadTimeout (500 ms)
                ' expires.
                ' The reply is added to txtReceive with no line break.
                instring = SerialPortAccess.ReadLine().Trim()
                txtReceive.Text &= instring

                ' IndexOf is zero-based and Mid is one-based, so h2Index + 4 is the first
                ' character after "H2 ". For "H2 abcd okay", h2Index is 0 and Mid(instring, 4, 4)
                ' gives "abcd".
                h2Index = instring.IndexOf("H2 ")


                ' The reply must contain "H2 " and, after Trim, end in " okay". "H2 abcd okay"
                ' passes; "H2 abcd" fails and throws. If "H2 " is missing, h2Index is -1, but
                ' Contains is false, so Mid never sees it.
                If instring.Contains("H2 ") And instring.EndsWith(" okay") Then

                    ' Mid always takes up to four characters, whatever they are. For "H2 ab okay"
                    ' it returns "ab o", so the challenge is assumed to be exactly four characters
                    ' long.
                    password = unlockterm.CalculatePassword(Mid(instring, h2Index + 4, 4))

                    ' Flushed again so that the second ReadLine returns the answer to H3 and not
                    ' leftover text from the H2 exchange.
                    SerialPortAccess.ReadExisting()


                    SerialPortAccess.WriteLine("H3" + password + vbCr)
                    txtSend.Text &= "H3" & password & vbCrLf

                    instring = SerialPortAccess.ReadLine().Trim()
                    txtReceive.Text &= instring

                    ' Contains allows extra text around the expected echo. On success nothing else
                    ' is done here beyond the reply already added to txtReceive.
                    If instring.Contains("H3" + password + " okay") Then

                    Else
                        Throw New ApplicationException("Application Error ")

                    End If

                Else
                    Throw New ApplicationException("Application Error")

                End If

            Catch Except As SystemException
                ' Port failures, such as a closed port or a ReadLine timeout, are shown in a box.
                MsgBox("System Error" & vbCrLf & Except.Message, MsgBoxStyle.Exclamation)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Each fixed command button follows the same pattern: flush input, send the command with
    ''' vbCr plus WriteLine's LF (CR LF on the wire), and log it to txtSend.
    ''' </summary>
    Private Sub btnK004000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnK004000.Click
        ' The port must already be open from the state machine; when it is not, the click does
        ' nothing.
        If SerialPortAccess.IsOpen Then
            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("K004000" & vbCr)
                txtSend.Text &= "K004000" & vbCrLf
            Catch Except As SystemException
                ' Port errors come back out as ApplicationException, with the original message
                ' placed right after "System Error" with no space between them.
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnR004000000100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR004000000100.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("R004000000100" & vbCr)
                ' Same flush, send and log steps as btnK004000, with a read command string.
                txtSend.Text &= "R004000000100" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The data string is sent with no vbCr, so only the port's NewLine ends it. It is logged with
    ''' no line break, so repeated sends run together in txtSend.
    ''' </summary>
    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("00112233445566778899AABBCCDDEEFF")
                txtSend.Text &= "00112233445566778899AABBCCDDEEFF"
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub


    Private Sub btnW000000000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                ' Like the other W commands, the text is sent exactly as written, with vbCr added
                ' before WriteLine's own line end.
                SerialPortAccess.WriteLine("W000000000008" & vbCr)
                txtSend.Text &= "W000000000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000010000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000010000008" & vbCr)
                txtSend.Text &= "W000010000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000020000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000020000008" & vbCr)
                ' Differs from the nearby W handlers only in the command text it sends and logs.
                txtSend.Text &= "W000020000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000030000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000030000008" & vbCr)
                txtSend.Text &= "W000030000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnSendData08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                ' A shorter data string than btnSendData's, also sent without vbCr and logged
                ' without a line break.
                SerialPortAccess.WriteLine("0011223344556677")
                txtSend.Text &= "0011223344556677"
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000008000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000008000008" & vbCr)
                ' The same pattern again: flush, send with vbCr, log with CR LF.
                txtSend.Text &= "W000008000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000018000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000018000008" & vbCr)
                txtSend.Text &= "W000018000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000028000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000028000008" & vbCr)
                txtSend.Text &= "W000028000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000038000008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000038000008" & vbCr)
                txtSend.Text &= "W000038000008" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW004000000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW004000000010.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W004000000010" & vbCr)
                ' This command text is sent as fixed characters; nothing in it is computed from
                ' form state.
                txtSend.Text &= "W004000000010" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000010000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000010000010" & vbCr)
                txtSend.Text &= "W000010000010" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000020000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000020000010" & vbCr)
                txtSend.Text &= "W000020000010" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW000030000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W000030000010" & vbCr)
                txtSend.Text &= "W000030000010" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnK010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                ' Follows the K command pattern of btnK004000 with a different fixed string.
                SerialPortAccess.WriteLine("K010000" & vbCr)
                txtSend.Text &= "K010000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnK020000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("K020000" & vbCr)
                txtSend.Text &= "K020000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnR000000010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                ' Follows the R command pattern of btnR004000000100 with a different fixed string.
                SerialPortAccess.WriteLine("R000000010000" & vbCr)
                txtSend.Text &= "R000000010000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnR020000010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("R020000010000" & vbCr)
                txtSend.Text &= "R020000010000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub


    Private Sub btnR010000010000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("R010000010000" & vbCr)
                txtSend.Text &= "R010000010000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnK380000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnK380000.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("K380000" & vbCr)
                ' Same flush, send and log steps, using this button's command text.
                txtSend.Text &= "K380000" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnR380000000100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR380000000100.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("R380000000100" & vbCr)
                txtSend.Text &= "R380000000100" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW380000000010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW380000000010.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W380000000010" & vbCr)
                ' Same W pattern, with this button's fixed command text.
                txtSend.Text &= "W380000000010" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub


    Private Sub btnSendEISData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendEISData.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                ' The long string goes out as text characters, exactly as written, and not as
                ' binary bytes. Like the other data sends, it gets no vbCr.
                SerialPortAccess.WriteLine("45495321AFBB0300010000002400000001100400505200000220080000003B00000001000320080000003C000000020000000000")
                txtSend.Text &= "45495321AFBB0300010000002400000001100400505200000220080000003B00000001000320080000003C000000020000000000"
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    Private Sub btnW004000000034_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnW004000000034.Click
        If SerialPortAccess.IsOpen Then

            Try
                SerialPortAccess.ReadExisting()
                SerialPortAccess.WriteLine("W004000000034" & vbCr)
                ' Same W pattern, with this button's fixed command text.
                txtSend.Text &= "W004000000034" & vbCrLf
            Catch Except As SystemException
                Throw New ApplicationException("System Error" + Except.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The numbering runs in the order the machine moves through its states: open the port, receive
    ''' repeatedly, then cancel and close.
    ''' </summary>
    Public Enum STATE_MACHINE As Integer
        OPEN_PORT_STATE = 0
        SEARCH_FOR_RECEIVE = 1
        CANCEL_STATE = 2
    End Enum

End Class
