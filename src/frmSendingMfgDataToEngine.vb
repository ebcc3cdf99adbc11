' Declares the controls and starting state of a Windows Forms dialog: labels and progress bars for
' status, a checked list box, panels holding text and masked-entry boxes, a serial port component
' and a timer. The state fields begin at a retry budget of RETRY_COUNT and the
' PREP_FOR_GET_PORTS_STATE value of STATE_MACHINE. Each instance also creates its own helper
' objects for engine serial access and file work. The constructor builds the controls, and Dispose
' releases the component container before handing off to the base form.
Imports PelreVel._0_betaP.ParentForm
Imports PelreVel._0_betaP.DCS_Constants
Imports PelreVel._0_betaP.COMM_Constants

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets methods with Handles clauses attach to their events,
    ''' and assigning a new control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents lblPowerWarning As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMELMEZAProductNumber As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgOpenSoundFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    ''' <summary>
    ''' The serial port is also declared WithEvents, so its events can be handled like the controls'
    ''' events; it is a component rather than a visible control.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can update these labels
    ''' and progress bars directly.
    ''' </summary>
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblLoadTime As System.Windows.Forms.Label
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents lblRetryRate As System.Windows.Forms.Label
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDSPFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtSoundFilename As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineCabNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtPCBRevData As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineName As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineRoadName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents pnlCustomerData As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnOKDataEntry As System.Windows.Forms.Button
    Friend WithEvents btnCancelDataEntry As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMELMEZAProductNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button

    ''' <summary>
    ''' Const members of a class are Private by default, so this value and RETRY_COUNT are visible
    ''' only within this class.
    ''' </summary>
    Const BLOCK_SIZE As Integer = 512
    ''' <summary>
    ''' Also sets the starting value of m_stateRetryCount, so changing it changes the retry budget
    ''' of every new form.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3

    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Begins at RETRY_COUNT, which is 3 here, rather than zero.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT
    ''' <summary>
    ''' Every new instance starts in this state, whatever state an earlier instance of the form
    ''' reached.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE

    ''' <summary>
    ''' Dim at class level makes these private instance fields. Their initializers run before the
    ''' constructor body, so both helper objects exist by the time InitializeComponent runs, and
    ''' each form has its own pair.
    ''' </summary>
    Dim m_EngineSerialPortAccess As New class_EngineSerialPort
    Dim m_FileUtils As New class_FileUtils

    ''' <summary>
    ''' These start as Nothing rather than an empty string, so code that reads them must handle
    ''' Nothing.
    ''' </summary>
    Dim m_engineAddress As String = Nothing
    Dim m_engineAddressDisplay As String = Nothing

    ''' <summary>
    ''' Field initializers have already run when this body starts, and InitializeComponent then
    ''' creates and lays out the declared controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone. The container can also be Nothing, and the check covers that case.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its child controls and releases its window handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
