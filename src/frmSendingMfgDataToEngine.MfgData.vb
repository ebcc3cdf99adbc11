Option Explicit On

Imports System.Threading
Imports System.IO.Ports
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    Public Enum STATE_MACHINE
        PREP_FOR_GET_PORTS_STATE
        GET_PORTS_STATE
        OPEN_PORT_STATE
        SEARCH_FOR_TIU_STATE
        GET_PASSWORD_STATE
        SCAN_DISABLE_STATE
        CHECK_FOR_ENGINES_STATE
        SET_WORKING_ADDRESS_STATE
        SET_SCS_MODE_STATE
        SET_THROTTLE_STATE
        SET_VOLUME_STATE
        SET_LIGHTS_STATE
        SET_QUALITY_STATE
        GET_ENGINE_TYPE_STATE
        LONG_ADDRESS_SUPPORT_STATE
        EXTENDED_ADDRESS_SUPPORT_STATE
        ADDRESS_SUPPORT_COMPATABILITY_STATE
        ENGINE_MEMORY_SIZE_STATE
        PREP_FOR_READ_DATA_STATE
        PREP_FOR_DATA_READ_STATE
        READ_DATA_STATE
        FINAL_READ_DATA_STATE
        MERGE_NEW_MFG_DATA_STATE
        SET_FAST_PROGRAMMING_MODE_STATE
        PREP_FOR_ERASE_AND_WRITE_SECTOR_STATE
        ERASE_SECTOR_STATE
        BEGIN_WRITE_SECTOR_STATE
        WRITE_SECTOR_DATA_STATE
        CHECK_WRITE_SECTOR_RESPONSE_STATE
        VERIFY_SECTOR_STATE
        COMPLETE_ERASE_AND_WRITE_SECTOR_STATE
        SET_NORMAL_PROGRAMMING_MODE_STATE
        SET_VOLUME_HIGH_STATE
        SET_HORN_OFF_STATE
        SET_BELL_OFF_STATE
        SET_TIU_SCAN_ENABLE_STATE
        APPEND_TO_FILE_STATE
        SET_SCS_MODE_3RD_TIME_STATE
        SEND_STARTUP_STATE
        SEND_FEATURE_RESET_STATE
        COMPLETE_STATE
        CANCEL_STATE
    End Enum

    Private Sub lnkDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDetails.LinkClicked
        If clbStatus.Visible = True Then
            clbStatus.Visible = False
        Else
            clbStatus.Visible = True
        End If
    End Sub
    Private Sub ErrorBox(ByVal errorMessage As String, Optional ByVal retryButton As Boolean = True)
        Media.SystemSounds.Asterisk.Play()
        If retryButton Then
            ' Only Cancel aborts. Retry clears the error and resets the retry count.
            If MsgBox("An Error has occured during " & CrLf & lblTitle.Text & CrLf & CrLf & "Logged as Error in" & CrLf & m_PresentState.ToString & CrLf & lblStatus.Text & CrLf & errorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, Nothing) = MsgBoxResult.Cancel Then
                ' The state names appear in the message through ToString, so renaming an enum
                ' member changes what is reported.
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            Else
                m_errorMsg = ""
                m_stateRetryCount = RETRY_COUNT
            End If
        Else
            ' An OK-only box always returns Ok, so a non-retry error always ends in CANCEL_STATE.
            If MsgBox("An Error has occured during " & CrLf & lblTitle.Text & CrLf & CrLf & "Logged as Error in" & CrLf & m_PresentState.ToString & CrLf & lblStatus.Text & CrLf & errorMessage, MsgBoxStyle.Exclamation, Nothing) = MsgBoxResult.Ok Then
                m_PresentState = STATE_MACHINE.CANCEL_STATE
            End If
        End If
    End Sub

    Private Sub btnCancelDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDataEntry.Click
        Me.Close()
    End Sub

    Private Sub btnOKDataEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKDataEntry.Click
        Dim strError As String
        strError = Nothing
        If txtCustomerName.Text.Trim = "" Then
            strError &= "Customer Name is required." & CrLf
        End If
        ' Only the phone number is trimmed before the length check. Zip and product number must be
        ' exactly 5 and 7 characters as the masked boxes return them.
        If txtPhoneNumber.Text.Trim.Length <> 10 Then
            strError &= "Telephone Number must be full 10 digits." & CrLf
        End If
        If txtZip.Text.Length <> 5 Then
            strError &= "Zip Code must be full 5 digits." & CrLf
        End If
        If txtMELMEZAProductNumber.Text.Length <> 7 Then
            strError &= "MELMEZA Product Number must be full 7 digits." & CrLf
        End If
        If txtEngineName.Text.Trim = "" Then
            strError &= "Engine Name is required." & CrLf
        End If
        ' Appending to Nothing yields a string, and Nothing compares equal to "". So this is true
        ' only when no check added a message.
        If strError = Nothing Then
            pnlCustomerData.Visible = False
            pnlInstructions.Visible = True
            btnCancel.Visible = True
            btnStartTIUSearch.Visible = True
        Else
            MsgBox("Errors within the required fields." & CrLf & CrLf & strError, MsgBoxStyle.Exclamation, Nothing)
        End If
        ' The settings are saved whether or not validation passed, so a rejected entry is still
        ' restored on the next load.
        My.Settings.MfgDataCustomerName = txtCustomerName.Text
        My.Settings.MfgDataAddress1 = txtAddress1.Text
        My.Settings.MfgDataAddress2 = txtAddress2.Text
        My.Settings.MfgDataCity = txtCity.Text
        My.Settings.MfgDataState = txtState.Text
        My.Settings.MfgDataZip = txtZip.Text
        My.Settings.MfgDataEmail = txtEmail.Text
        My.Settings.MfgDataTelephone = txtPhoneNumber.Text
        My.Settings.MfgDataCabNumber = txtEngineCabNumber.Text
        My.Settings.MfgDataRoadName = txtEngineRoadName.Text
        My.Settings.MfgDataEngineName = txtEngineName.Text
        My.Settings.MfgDataMELMEZAProductNumber = txtMELMEZAProductNumber.Text
        My.Settings.MfgDataPCBRevisionData = txtPCBRevData.Text
        My.Settings.MfgDataSoundFilename = txtSoundFilename.Text
        My.Settings.MfgDataDspCodeFilename = txtDSPFilename.Text
    End Sub

    ''' <summary>
    ''' Record layout: cab, road name, engine name, serial block, yymmdd date, DSP file, PCB
    ''' revision, sound file and customer block. Every field is right-aligned to 32 characters
    ''' except the 6-digit date, so 8 x 32 + 6 = 262 characters.
    ''' </summary>
    Private Sub MergeMfgData()
        'This routine will take the Mfg data as entered by the user and pack it into the engine memory image.
        '   The resulting record can later be used to overwrite the existing record
        'The existing record was read from the engine in the previous state machine
        '   and the data is sitting in the array "m_byteCharArray"
        Dim strNewMFGData As String 'The total string to be written to engine
        Dim strSerialNumTemp As String 'The serial number only
        Dim bytPackCharacters As Byte
        Dim bytTempSerialNoByte As Byte

        Dim byteLoop As Integer
        Dim index As Integer 'Index to the destination array

        Try
            strNewMFGData = txtEngineCabNumber.Text.PadLeft(32, " "c)
            strNewMFGData &= txtEngineRoadName.Text.PadLeft(32, " "c)
            strNewMFGData &= txtEngineName.Text.PadLeft(32, " "c)
            ' The serial block is the dealer number in 6 characters, yymmdd, the 7-digit product
            ' number, then LastSerialNumber + 1. With LastSerialNumber "41", the serial ends in
            ' "42".
            strSerialNumTemp = My.Settings.DealerNumber.PadLeft(6, " "c)
            strSerialNumTemp &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
            strSerialNumTemp &= Now.Month.ToString.PadLeft(2, "0")
            strSerialNumTemp &= Now.Day.ToString.PadLeft(2, "0")
            strSerialNumTemp &= txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            ' LastSerialNumber is only advanced in WriteMfgData. The merge must run before that
            ' increment so the engine and the log line carry the same number.
            strSerialNumTemp &= Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim
            strNewMFGData &= strSerialNumTemp.PadLeft(32, " "c)
            strNewMFGData &= Mid(Now.Year.ToString, 3, 2).PadLeft(2, "0")
            strNewMFGData &= Now.Month.ToString.PadLeft(2, "0")
            strNewMFGData &= Now.Day.ToString.PadLeft(2, "0")
            strNewMFGData &= txtDSPFilename.Text.PadLeft(32, " "c)
            strNewMFGData &= txtPCBRevData.Text.PadLeft(32, " "c)
            strNewMFGData &= txtSoundFilename.Text.PadLeft(32, " "c)
            strSerialNumTemp = txtMELMEZAProductNumber.Text.PadLeft(7, "0")
            strSerialNumTemp &= txtPhoneNumber.Text.PadLeft(10, "0")
            ' The customer block is 7 + 10 + 15 = 32 characters. PadRight(32) first keeps
            ' Substring(0, 15) from throwing on names shorter than 15 characters.
            strSerialNumTemp &= txtCustomerName.Text.Trim.PadRight(32, " ").Substring(0, 15) 'Collect first 15 characters
            strNewMFGData &= strSerialNumTemp.PadLeft(32, " "c)

            'Now convert each Character to Hex text by splitting it into its Msb and Lsb nibbles
            'The new Mfg data should overwrite the existing data.
            'Take each new character and write its two hex digits into the engine memory image
            ' Each character becomes two ASCII hex digits, so the full 262-character record fills
            ' 524 bytes starting at 15268 (through 15791). Any field longer than its width
            ' lengthens the record and shifts every later field, because PadLeft never truncates.
            index = 15268
            For byteLoop = 0 To strNewMFGData.Length - 1
                'The following line gets the current character and converts it to a byte, then
                'extracts the Msb nibble and the Lsb nibble
                bytPackCharacters = Convert.ToByte(AscW(strNewMFGData.Chars(byteLoop)))
                'Msb
                bytTempSerialNoByte = bytPackCharacters And &HF0
                bytTempSerialNoByte >>= &H4
                ' Adding 48 maps 0-9 to "0"-"9" and adding 55 maps 10-15 to "A"-"F". For example
                ' "A" (&H41) becomes "4","1" and a space (&H20) becomes "2","0".
                m_EngineSerialPortAccess.m_byteCharArray(index) = Chr(CInt(IIf(bytTempSerialNoByte >= 10, bytTempSerialNoByte + 55, bytTempSerialNoByte + 48)))
                index += 1
                'Lsb
                bytTempSerialNoByte = bytPackCharacters And &HF
                m_EngineSerialPortAccess.m_byteCharArray(index) = Chr(CInt(IIf(bytTempSerialNoByte >= 10, bytTempSerialNoByte + 55, bytTempSerialNoByte + 48)))
                index += 1
            Next byteLoop
        Catch ex As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try
    End Sub
    Private Sub WriteMfgData()
        'This routine will take the Mfg data as entered by the user and create a line entry text file
        'The fields of each line are separated by tabs.

        Dim strNewMFGData As String 'The total string to be written to engine
        Dim strFilename As String

        Try
            strNewMFGData = Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab
            strNewMFGData &= My.Settings.DealerNumber & vbTab
            strNewMFGData &= txtMELMEZAProductNumber.Text & vbTab
            ' There is no tab here, so the next line continues this field. Dealer number, yymm dd,
            ' product number and serial form one field.
            strNewMFGData &= My.Settings.DealerNumber & Mid(Now.Year.ToString, 3, 2) & Now.Month.ToString.PadLeft(2, "0"c) & Now.Day.ToString.PadLeft(2, "0"c)
            strNewMFGData &= txtMELMEZAProductNumber.Text & Str(Val(My.Settings.LastSerialNumber.Trim) + 1).Trim & vbTab
            strNewMFGData &= txtEngineCabNumber.Text.Trim & vbTab
            strNewMFGData &= txtEngineRoadName.Text.Trim & vbTab
            strNewMFGData &= txtEngineName.Text.Trim & vbTab
            strNewMFGData &= txtPCBRevData.Text.Trim & vbTab
            strNewMFGData &= txtSoundFilename.Text.Trim & vbTab
            strNewMFGData &= Str(Now.Year).Trim() & "/" & Str(Now.Month).Trim().PadLeft(2, "0") & "/" & Str(Now.Day).Trim().PadLeft(2, "0") + vbTab
            strNewMFGData &= txtDSPFilename.Text.Trim & vbTab
            strNewMFGData &= txtCustomerName.Text.Trim & vbTab
            strNewMFGData &= txtAddress1.Text.Trim & vbTab
            strNewMFGData &= txtAddress2.Text.Trim & vbTab
            strNewMFGData &= txtCity.Text.Trim & vbTab
            strNewMFGData &= txtState.Text.Trim & vbTab
            strNewMFGData &= txtZip.Text.Trim & vbTab
            strNewMFGData &= txtPhoneNumber.Text.Trim & vbTab
            strNewMFGData &= txtEmail.Text.Trim
            strNewMFGData &= vbCrLf
            'strNewMFGData contains the complete engine data
            strFilename = Windows.Forms.Application.StartupPath & "\" & My.Settings.DealerNumber & ".txt"
            My.Computer.FileSystem.WriteAllText(strFilename, strNewMFGData, True)
            ' This runs only after the append succeeds. If the file write throws, the serial is
            ' not advanced and the next run reuses it.
            My.Settings.LastSerialNumber = Str(Val(My.Settings.LastSerialNumber) + 1).Trim
        Catch ex As Exception
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnStartTIUSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTIUSearch.Click
        ' The timer drives the sequence from here, advancing m_PresentState on each tick.
        m_PresentState = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
        tmrStateMachine.Enabled = True
    End Sub

    ''' <summary>
    ''' This restores the values saved by the OK button.
    ''' </summary>
    Private Sub frmSendingMfgDataToEngine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCustomerName.Text = My.Settings.MfgDataCustomerName
        txtAddress1.Text = My.Settings.MfgDataAddress1
        txtAddress2.Text = My.Settings.MfgDataAddress2
        txtCity.Text = My.Settings.MfgDataCity
        txtState.Text = My.Settings.MfgDataState
        txtZip.Text = My.Settings.MfgDataZip
        txtEmail.Text = My.Settings.MfgDataEmail
        txtPhoneNumber.Text = My.Settings.MfgDataTelephone
        txtEngineCabNumber.Text = My.Settings.MfgDataCabNumber
        txtEngineRoadName.Text = My.Settings.MfgDataRoadName
        txtEngineName.Text = My.Settings.MfgDataEngineName
        txtMELMEZAProductNumber.Text = My.Settings.MfgDataMELMEZAProductNumber
        txtPCBRevData.Text = My.Settings.MfgDataPCBRevisionData
        txtSoundFilename.Text = My.Settings.MfgDataSoundFilename
        txtDSPFilename.Text = My.Settings.MfgDataDspCodeFilename
    End Sub
End Class
