' Windows form that reads a serial number file, shows the last serial number recorded in it, and
' prepares the next one to send to an engine. The load button parses the file line by line with
' ParseSNFile, filling the text boxes. The send and read buttons hand control to timer-driven
' state machines through m_PresentState and m_readBackFromSending. MergeMfgData packs the text box
' values and a new serial into hex characters in the shared m_EngineSerialPortAccess buffer.
' WriteMfgData appends the new serial with a timestamp to the same file, so the next load picks it
' up as the last serial. Errors during a state go through ErrorBox, which either resets the retry
' counter or moves the state machine to CANCEL_STATE.
Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    '====================================================
    '   Module Variables
    '====================================================


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Shows or hides the status details list each time the link is clicked.
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' With retryButton True, Cancel ends the run by setting CANCEL_STATE. Retry clears the pending
    ''' message and refills m_stateRetryCount so the current state runs again. Without the retry
    ''' button the box offers only OK, which always returns Ok, so the run is always cancelled.
    ''' </summary>
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        System.Media.SystemSounds.Asterisk.Play()
        If retryButton = True Then
            If MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & Me.m_PresentState.ToString() & vbCrLf & Me.lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                Me.m_errorMsg = ""
                Me.m_stateRetryCount = RETRY_COUNT 'Retry this state again
            End If

        Else

            If MsgBox("An Error has occured during " & vbCrLf & Me.lblTitle.Text & vbCrLf & vbCrLf & "Logged as Error in" & vbCrLf & Me.m_PresentState.ToString() & vbCrLf & Me.lblStatus.Text & vbCrLf & errorMessage, MsgBoxStyle.Exclamation) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If

        End If

    End Sub

    Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one fixed-layout text record and writes it as hex into the serial port buffer. The
    ''' fields are cab number, road name, engine name, new serial, YYMMDD date, DSP file, PCB
    ''' revision, sound file, and a product/revision/customer block. When every text box holds at
    ''' most 32 characters, each block is 32 wide, the date is 6, and the record is 262 characters.
    ''' PadLeft never truncates, so a longer entry makes the record longer.
    ''' </summary>
    Private Sub MergeMfgData()
        'Build up the data buffer with all the data variables to send to engine.
        Dim oneByte As Byte
        Dim hexCodeLower4Bits, hexCodeHigher4Bits As Byte              'Byte Array access
        Dim ArrayIndex As Integer
        Dim m As Integer

        Dim engineManfDate As String
        Dim productNumber, strNewMFGData, strSerialNumTemp As String
        Dim pcbRevdata As String
        Try


            ' Mid$ is 1-based: this takes characters 238 to 247 of the data read from the engine,
            ' trimmed, so at most 10 characters.
            pcbRevdata = Mid$(Me.readMfgData, 238, 10).Trim

            engineManfDate = Mid$(Me.readMfgData, 105, 6).Trim 'Already in RYMD format.


            ' The serial is padded back to 32 digits because ParseSNFile strips its leading zeros.
            ' In the padded form, characters 21 to 27 are the 7-character product number.
            productNumber = Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 21, 7)

            'Put new Cab number
            'This string constructs a data buffer of 96 characters
            'Cab Number , Road Name, Engine Name
            strNewMFGData = Me.txtEngineCabNumber.Text.PadLeft(32, " "c)
            strNewMFGData = strNewMFGData & Me.txtEngineRoadName.Text.PadLeft(32, " "c)
            strNewMFGData = strNewMFGData & Me.txtEngineName.Text.PadLeft(32, " "c)

            ' The new serial keeps characters 1 to 14 of the old one, puts today's date in 15 to
            ' 20, keeps the product number in 21 to 27, and increments the counter in 28 to 32.
            strSerialNumTemp = Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 1, 8)

            strSerialNumTemp = strSerialNumTemp & Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 9, 6)

            ' Takes the last two digits of the year, for example "24" from 2024.
            strSerialNumTemp = strSerialNumTemp & Mid$(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0"c)
            strSerialNumTemp = strSerialNumTemp & Now.Month.ToString.Trim.PadLeft(2, "0"c)
            strSerialNumTemp = strSerialNumTemp & Now.Day.ToString.Trim.PadLeft(2, "0"c)

            strSerialNumTemp = strSerialNumTemp & Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 21, 7)
            ' Val reads the 5-digit counter, adds one, and Str gives a leading space that Trim
            ' removes. For example, "00041" becomes 42 and then "00042". A counter of 99999
            ' becomes "100000", so the serial grows to 33 characters.
            strSerialNumTemp = strSerialNumTemp & Str(Val(Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 28, 5)) + 1).Trim.PadLeft(5, "0"c)

            strNewMFGData = strNewMFGData & strSerialNumTemp.PadLeft(32, " "c)


            'Now put in the new manufacture date reformatted to 'RYMD' format 
            strNewMFGData = strNewMFGData & Mid$(Now.Year.ToString, 3, 2).PadLeft(2, "0"c)
            strNewMFGData = strNewMFGData & Now.Month.ToString.PadLeft(2, "0"c)
            strNewMFGData = strNewMFGData & Now.Day.ToString.PadLeft(2, "0"c)

            strNewMFGData = strNewMFGData & Me.txtDSPFilename.Text.PadLeft(32, " "c)

            strNewMFGData = strNewMFGData & Me.txtPCBRevData.Text.PadLeft(32, " "c)

            strNewMFGData = strNewMFGData & Me.txtSoundFilename.Text.PadLeft(32, " "c)

            ' Product number (7) plus PCB revision zero-padded to 10 plus customer name (15) fills
            ' exactly 32 characters.
            strSerialNumTemp = productNumber.PadLeft(7, "0"c)

            strSerialNumTemp = strSerialNumTemp & pcbRevdata.PadLeft(10, "0"c) 'pcb rev


            ' PadRight before Substring guarantees the name is exactly 15 characters: a short name
            ' is space-filled and an empty one becomes 15 spaces.
            strSerialNumTemp = strSerialNumTemp & Me.txtCustomerName.Text.Trim.PadRight(32, " "c).Substring(0, 15) 'Put the customer name out to the max of 15 characters

            strNewMFGData = strNewMFGData & strSerialNumTemp.PadLeft(32, " "c)


            'Encode the serial number data to the data buffer.
            '==========================================================================================

            ArrayIndex = 15268

            For m = 0 To strNewMFGData.Length - 1

                ' Each character must have a code from 0 to 255. For a higher code Convert.ToByte
                ' throws and the whole merge fails as System Error #1.
                oneByte = Convert.ToByte(AscW(strNewMFGData.Chars(m)))

                ' The high nibble is written first as an uppercase hex digit: 0 to 9 map to codes
                ' 48 to 57, and 10 to 15 map to 65 to 70. For example, 'A' (65, 0x41) is written
                ' as '4' then '1'.
                hexCodeHigher4Bits = (oneByte And 240) >> 4
                Me.m_EngineSerialPortAccess.m_byteCharArray(ArrayIndex) = Chr(IIf(hexCodeHigher4Bits >= 10, hexCodeHigher4Bits + 55, hexCodeHigher4Bits + 48))
                ArrayIndex += 1

                hexCodeLower4Bits = (oneByte And 15)
                Me.m_EngineSerialPortAccess.m_byteCharArray(ArrayIndex) = Chr(IIf(hexCodeLower4Bits >= 10, hexCodeLower4Bits + 55, hexCodeLower4Bits + 48))
                ArrayIndex += 1

            Next

        Catch ex As Exception
            ' Any failure, including the byte conversion, reaches the caller only as this wrapped
            ' exception.
            Throw New System.ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Appends the new serial as a log line: CRLF, the 32-character serial built the same way as in
    ''' MergeMfgData, a tab, YY/MM/DD, a tab, and HH:MM:SS. It then shows that serial and timestamp
    ''' on the form. ParseSNFile accepts such a line on the next load only if its first eight
    ''' characters are zeros.
    ''' </summary>
    Private Sub WriteMfgData()
        Dim finalMfgIdentifierString As String
        Dim FileName As String
        Try
            'Now we add the new mfg date data
            finalMfgIdentifierString = vbCrLf
            finalMfgIdentifierString = finalMfgIdentifierString & Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 1, 8)
            finalMfgIdentifierString = finalMfgIdentifierString & Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 9, 6)

            finalMfgIdentifierString = finalMfgIdentifierString & Mid$(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0"c)
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Month.ToString.Trim.PadLeft(2, "0"c)
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Day.ToString.Trim.PadLeft(2, "0"c)

            finalMfgIdentifierString = finalMfgIdentifierString & Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 21, 7)
            finalMfgIdentifierString = finalMfgIdentifierString & Str(Val(Mid$(Me.txtFullSerialNumber.Text.Trim.PadLeft(32, "0"c), 28, 5)) + 1).Trim.PadLeft(5, "0"c)


            finalMfgIdentifierString = finalMfgIdentifierString & vbTab

            finalMfgIdentifierString = finalMfgIdentifierString & Mid$(Now.Year.ToString, 3, 2).Trim.PadLeft(2, "0"c) & "/"
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Month.ToString.Trim.PadLeft(2, "0"c) & "/"
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Day.ToString.Trim.PadLeft(2, "0"c) & vbTab

            finalMfgIdentifierString = finalMfgIdentifierString & Now.Hour.ToString.Trim.PadLeft(2, "0"c) & ":"
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Minute.ToString.Trim.PadLeft(2, "0"c) & ":"
            finalMfgIdentifierString = finalMfgIdentifierString & Now.Second.ToString.Trim.PadLeft(2, "0"c)


            'We load the file name and ADD the custom text to the file.
            FileName = Me.dlgOpenSerialNumberFile.FileName
            ' Passing True appends to the chosen file instead of replacing it. The leading CRLF
            ' puts the record on a line of its own.
            My.Computer.FileSystem.WriteAllText(FileName, finalMfgIdentifierString, True)


            ' The 32 characters after the 2-character CRLF are the new serial; they keep their
            ' leading zeros here.
            Me.txtFullSerialNumber.Text = finalMfgIdentifierString.Substring(Len(vbCrLf), 32)
            ' Removing CRLF and serial leaves tab, date, tab, time. Trim drops the first tab, and
            ' the second becomes " - ", giving "YY/MM/DD - HH:MM:SS".
            Me.txtDate.Text = finalMfgIdentifierString.Remove(0, Len(vbCrLf) + Len(txtFullSerialNumber.Text)).Trim.Replace(vbTab, " - ")


        Catch ex As Exception
            Throw New System.ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try
    End Sub

    'Start a cycle of reading data
    Private Sub frmSendingSNToEngineFromFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prefills the engine fields from saved settings; the sound file name and customer name
        ' are not set here and come only from a loaded file.
        Me.txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
        Me.txtEngineRoadName.Text = My.Settings.MfgDataRoadName
        Me.txtEngineName.Text = My.Settings.MfgDataEngineName
        Me.txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
        Me.txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename
    End Sub

    Private Sub btnReadDataFromEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDataFromEngine.Click

        ' The read path starts at the same state as the send path; m_readBackFromSending False
        ' marks this run as a read-only request.
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        Me.tmrReadBackStateMachine.Enabled = True

        Me.m_readBackFromSending = False

    End Sub


    ''' <summary>
    ''' Handles both the search and load buttons. The form switches to the data view only after
    ''' every line of the chosen file has passed ParseSNFile.
    ''' </summary>
    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click, btnLoadFile.Click
        Dim file As System.IO.StreamReader
        Dim lineNumber As Integer = 0
        Dim nextLine As String


        Try
            Me.dlgOpenSerialNumberFile.InitialDirectory = Application.StartupPath & "\My MELMEZA Files"

            If Me.dlgOpenSerialNumberFile.ShowDialog() = Windows.Forms.DialogResult.OK Then


                Try
                    ' Resetting file to Nothing lets the Catch below tell whether the reader was
                    ' ever opened before closing it.
                    file = Nothing
                    lineNumber = 0
                    file = New System.IO.StreamReader(Me.dlgOpenSerialNumberFile.FileName)
                    Do While file.Peek <> -1
                        lineNumber = lineNumber + 1
                        nextLine = file.ReadLine

                        ' The first rejected line closes the file and reports its number and text.
                        ' The form keeps its previous panels, although fields filled from earlier
                        ' lines stay changed.
                        If ParseSNFile(lineNumber, nextLine) = False Then
                            file.Close()
                            MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system parser detected an error in the serial number file." & vbCrLf & vbCrLf & "File : " & Me.dlgOpenSerialNumberFile.FileName & vbCrLf & "Line : " & lineNumber.ToString & vbCrLf & "Read : " & nextLine, MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    Loop
                    file.Close()

                    lblFileNameLoaded.Text = Me.dlgOpenSerialNumberFile.FileName
                    pnlInstructions.Visible = False
                    pnlStatus.Visible = False
                    pnlShowData.Visible = True

                    btnStartTIUSearch.Visible = False


                    grpStatusBox.Visible = True
                    Me.lblEngineState.Text = "Unknown"
                    Me.lblEngineMemory.Text = "??"

                    Me.lblEngineAddress.Text = "??"
                    Me.lblEngineType.Text = "??"

                    Me.btnCancel.Visible = False
                    Me.btnExit.Visible = True

                    Me.btnSendDataToEngine.Visible = True

                Catch ex As Exception
                    ' This also catches exceptions from ParseSNFile, such as a serial record
                    ' shorter than 32 characters, so they are reported as an open failure.
                    If file IsNot Nothing Then file.Close()
                    MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system cannot open the serial number file.", MsgBoxStyle.Critical)
                    Exit Sub

                End Try

            End If

        Catch ex As Exception
            MsgBox("Critical Error. Unable to continue." & vbCrLf & "The system cannot access the serial number file data.", MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Function ParseSNFile(ByVal LineNumber As Integer, ByVal Line As String) As Boolean

        Select Case LineNumber
            Case 1
                If Line.Contains("MELMEZA-SCS SERIAL NUMBER FILE (DO NOT CHANGE THIS LINE!") Then

                Else
                    Return False
                End If

            Case 2
                If Line.StartsWith("START:") Then
                    Me.txtFullSerialNumber.Text = Line.Remove(0, Len("START:"))
                Else
                    Return False
                End If
            Case 3
                If Line.StartsWith("ENG CAB#:") Then
                    Me.txtEngineCabNumber.Text = Line.Remove(0, Len("ENG CAB#:"))
                Else
                    Return False
                End If
            Case 4
                If Line.StartsWith("ENG ROAD NAME:") Then
                    Me.txtEngineRoadName.Text = Line.Remove(0, Len("ENG ROAD NAME:"))
                Else
                    Return False
                End If
            Case 5
                If Line.StartsWith("ENG ENGINE TYPE:") Then
                    Me.txtEngineName.Text = Line.Remove(0, Len("ENG ENGINE TYPE:"))
                Else
                    Return False
                End If
            Case 6
                If Line.StartsWith("DSP CODE INFO:") Then
                    Me.txtDSPFilename.Text = Line.Remove(0, Len("DSP CODE INFO:"))
                Else
                    Return False
                End If
            Case 7
                If Line.StartsWith("PCB REV:") Then
                    Me.txtPCBRevData.Text = Line.Remove(0, Len("PCB REV:"))
                Else
                    Return False
                End If
            Case 8
                If Line.StartsWith("FLASH FILE NAME:") Then
                    Me.txtSoundFilename.Text = Line.Remove(0, Len("FLASH FILE NAME:"))
                Else
                    Return False
                End If
            Case 9
                If Line.StartsWith("AUX:") Then
                    Me.txtCustomerName.Text = Line.Remove(0, Len("AUX:"))
                Else
                    Return False
                End If
            Case 10
                If Line.StartsWith("*********************************************************") Then

                Else
                    Return False
                End If
            Case Else
                If Line.Trim = "" Then
                    'Blank Line is Ok.
                ElseIf Line.StartsWith("00000000") Then
                    ' The first 32 characters are the serial. Leading zeros are trimmed for
                    ' display, so an all-zero serial shows as an empty box; MergeMfgData and
                    ' WriteMfgData pad it back to 32.
                    Me.txtFullSerialNumber.Text = Line.Substring(0, 32)
                    Me.txtFullSerialNumber.Text = Me.txtFullSerialNumber.Text.TrimStart("0"c)
                    ' The rest of the line is the tab-separated date and time written by
                    ' WriteMfgData, shown with " - " between them.
                    Me.txtDate.Text = Line.Remove(0, 32).Trim.Replace(vbTab, " - ")
                    Me.lblNote.Text = "NOTE: This information reflects the last serial number in the file."
                Else
                    Return False
                End If
        End Select


        Return True

    End Function

    ''' <summary>
    ''' Shows or hides the status details list on each click.
    ''' </summary>
    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub

    Private Sub btnSendDataToEngine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendDataToEngine.Click
        ' Marks the run as a send, so the shared starting state continues into sending rather than
        ' only reading back.
        Me.m_readBackFromSending = True
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        ' The read-back timer is switched off so that only the send state machine runs.
        Me.tmrReadBackStateMachine.Enabled = False
        Me.tmrSendDataStateMachine.Enabled = True

        Me.btnSendDataToEngine.Visible = False
        ' Both progress bars restart from zero, and Exit stays hidden while the send is in
        ' progress.
        Me.pbSendData.Value = 0
        Me.pbSendDataTotal.Value = 0

        Me.btnExit.Visible = False

    End Sub

End Class
