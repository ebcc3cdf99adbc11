' Holds the designer-side state of a Windows Forms screen for sending manufacturing data and a
' sound file to an engine. It declares the labels, text boxes, panels, progress bars, serial port
' and timer, the block-size and retry constants, and the fields that track the current state,
' retry budget, error text and engine address. The constructor builds the controls, and Dispose
' releases the component container before the base form disposes itself. Option Strict Off allows
' late binding and implicit narrowing conversions everywhere in this file.
Option Strict Off
Imports System.IO
Imports System.IO.File
Imports System.IO.Ports.SerialPort
Imports System.Threading
Imports System.ComponentModel
Imports PelreVel._0_betaP.frmSelectCustomBuild
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents so that any handler declared with a Handles clause
    ''' attaches automatically when InitializeComponent assigns the control.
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
    ''' SerialPort raises DataReceived and ErrorReceived on a secondary thread, so any handler for
    ''' them that updates the labels or progress bars must marshal back to the UI thread.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a tick handler can touch the controls
    ''' directly, but it blocks the form while it runs.
    ''' </summary>
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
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
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents lblFileMemory As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblFileLoaded As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As Button

    'Numeric constants used to setup
    Private Const BLOCK_SIZE As Integer = 512
    ''' <summary>
    ''' Gives three tries per state. m_stateRetryCount below is seeded from this value, so changing
    ''' it changes the starting retry budget.
    ''' </summary>
    Private Const RETRY_COUNT As Integer = 3

#Region "Form Member Variables"
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be concatenated or shown without a
    ''' null check.
    ''' </summary>
    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Starts at RETRY_COUNT, which is 3, so the first state begins with its full retry budget.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT
    ''' <summary>
    ''' The state machine begins in SELECT_FILE_STATE each time a new instance of the form is
    ''' created.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE

    ''' <summary>
    ''' These helper objects are created by field initializers, which in VB run before the rest of
    ''' the constructor body. They therefore already exist when InitializeComponent runs.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort  'This new class when instantiated init serial port varables
    Private m_MELMEZASoundFileAccess As New class_MELMEZASoundFile          'This new class when instantiated init MTHsound file variables
    Private m_FileUtils As New class_FileUtils                      'This new class is used to select and format an ascii file
    ''' <summary>
    ''' Stays Nothing until an address is assigned, so code that reads it before then gets Nothing,
    ''' not an empty string.
    ''' </summary>
    Private m_engineAddress As String = Nothing                 '4 digit engine address for MELMEZA Protocol
    ''' <summary>
    ''' Holds the two-digit form of the engine address for display, while m_engineAddress keeps the
    ''' four-digit form. It is also Nothing until set.
    ''' </summary>
    Private m_engineAddressDisplay As String = Nothing          '2 digit engine address for display on form
    ''' <summary>
    ''' Starts True, so the first request to calculate a time is allowed through.
    ''' </summary>
    Private okToCalcTime As Boolean = True                      'flag to meter calling time calculator
#End Region

    ''' <summary>
    ''' By this point the base Form constructor and all field initializers above have run.
    ''' InitializeComponent then creates and lays out the declared controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even if releasing the component container
        ' throws.
        Try
            ' When disposing is False the call comes from the finalizer, and managed objects must
            ' not be touched. components stays Nothing when no designer component needed a
            ' container, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes the same disposing flag on, so the base Form releases its own handle and
            ' child controls under the same rule.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
