' Declares, for a Windows Form, the controls and the fields shared across the class: labels, text
' boxes, group boxes, panels, buttons, progress bars, a checked list box, a file-open dialog and
' two timers. It also holds constants of 512 and 3, a retry counter, a current-state value, a
' serial-port helper object, engine address strings and a read-back flag. Field initializers set
' the counter to the retry constant, set the state to PREP_FOR_GET_PORTS_STATE and create the
' helper. The constructor then calls InitializeComponent to build the controls. Dispose releases
' the components container and always calls the base Form's Dispose afterwards.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These Friend WithEvents fields are Nothing until InitializeComponent assigns them, so no
    ''' control can be used before the constructor finishes. WithEvents lets Handles clauses bind
    ''' event handlers to whichever control object is currently assigned.
    ''' </summary>
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents txtDSPFilename As System.Windows.Forms.TextBox
    Friend WithEvents txtSoundFilename As System.Windows.Forms.TextBox
    Friend WithEvents txtFullSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineCabNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtPCBRevData As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineName As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtEngineRoadName As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents txtLoaderDate As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtPCName As System.Windows.Forms.TextBox
    Friend WithEvents txtLoaderVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtTIUAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update the labels and
    ''' progress bars directly without Invoke.
    ''' </summary>
    Friend WithEvents tmrSendDataStateMachine As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlShowData As System.Windows.Forms.Panel
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' This is a separate Timer instance, so its Interval and Enabled state are set apart from the
    ''' sending timer.
    ''' </summary>
    Friend WithEvents tmrReadBackStateMachine As System.Windows.Forms.Timer
    Friend WithEvents dlgOpenSerialNumberFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblFileNameLoaded As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents btnLoadFile As System.Windows.Forms.Button
    Friend WithEvents btnGetDataFromEngine As System.Windows.Forms.Button
    Friend WithEvents btnSendDataToEngine As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents lblRetryRate As System.Windows.Forms.Label
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLoadTime As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblPowerWarning As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label

    ''' <summary>
    ''' A Const without an access modifier is Private at class level, so these values are visible
    ''' only inside this form's partial class.
    ''' </summary>
    Const BLOCK_SIZE As Integer = 512       'Number of bytes per page
    Const RETRY_COUNT As Integer = 3        'Number of retries to avoid system hanging 
    Dim readMfgData As String = Nothing     'String to hold read back data from PROM

    Dim m_errorMsg As String = ""               'String to show comlink failure
    ''' <summary>
    ''' The initializer makes the counter start at RETRY_COUNT, which is 3, for each new form
    ''' instance.
    ''' </summary>
    Dim m_stateRetryCount As Integer = RETRY_COUNT        'Retry count for each state

    ''' <summary>
    ''' Field initializers run before the constructor body, so each new form starts in
    ''' PREP_FOR_GET_PORTS_STATE.
    ''' </summary>
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE

    'Creates an object to use the serial port class'
    Dim m_EngineSerialPortAccess As New class_EngineSerialPort()

    'Setups variables to hold the engine address and it's associated display'
    Dim m_engineAddress As String = Nothing
    ''' <summary>
    ''' Both address strings stay Nothing until assigned, so code that reads them before then must
    ''' allow for Nothing.
    ''' </summary>
    Dim m_engineAddressDisplay As String = Nothing

    'Flags the sending state machine as a readback or not'
    Dim m_readBackFromSending As Boolean = False

    ''' <summary>
    ''' Field initializers, including creation of the serial-port helper, run first.
    ''' InitializeComponent then creates the controls and wires their events.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form's Dispose run even if disposing the components
        ' container throws.
        Try
            ' components is disposed only when disposing is True, which means Dispose was called
            ' explicitly rather than from finalization. The container is skipped when it is
            ' Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This lets the base Form release its own resources, such as its window handle and
            ' child controls, for either value of disposing.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
