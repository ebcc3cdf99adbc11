<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommunicationWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommunicationWindow))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tmrStateMachine = New System.Windows.Forms.Timer(Me.components)
        Me.grpStatusBox = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SerialPortAccess = New System.IO.Ports.SerialPort(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlInstructions = New System.Windows.Forms.Panel()
        Me.lnkHideInstructions = New System.Windows.Forms.LinkLabel()
        Me.txtReceive = New System.Windows.Forms.TextBox()
        Me.txtSend = New System.Windows.Forms.TextBox()
        Me.lnkShowInstructions = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnClearReceive = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClearSend = New System.Windows.Forms.Button()
        Me.btnUnlock = New System.Windows.Forms.Button()
        Me.btnK004000 = New System.Windows.Forms.Button()
        Me.btnR004000000100 = New System.Windows.Forms.Button()
        Me.btnW004000000010 = New System.Windows.Forms.Button()
        Me.btnSendData = New System.Windows.Forms.Button()
        Me.btnW380000000010 = New System.Windows.Forms.Button()
        Me.btnR380000000100 = New System.Windows.Forms.Button()
        Me.btnK380000 = New System.Windows.Forms.Button()
        Me.btnSendEISData = New System.Windows.Forms.Button()
        Me.btnW004000000034 = New System.Windows.Forms.Button()
        Me.grpStatusBox.SuspendLayout()
        Me.pnlInstructions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(387, 379)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(98, 40)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "CLOSE"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(165, 7)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(179, 16)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Communications Window"
        '
        'tmrStateMachine
        '
        Me.tmrStateMachine.Enabled = True
        Me.tmrStateMachine.Interval = 10
        '
        'grpStatusBox
        '
        Me.grpStatusBox.Controls.Add(Me.lblStatus)
        Me.grpStatusBox.Location = New System.Drawing.Point(11, 379)
        Me.grpStatusBox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpStatusBox.Name = "grpStatusBox"
        Me.grpStatusBox.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grpStatusBox.Size = New System.Drawing.Size(347, 40)
        Me.grpStatusBox.TabIndex = 14
        Me.grpStatusBox.TabStop = False
        Me.grpStatusBox.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(18, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(44, 13)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "   comm"
        '
        'SerialPortAccess
        '
        Me.SerialPortAccess.BaudRate = 57600
        Me.SerialPortAccess.ReadTimeout = 500
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(209, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "2)  Disconnect All Power to the TIU Inputs."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "1)  Close ALL other programs running on the PC."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(348, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "3)  Connect the TIU 9 pin serial connector Between the PC and the TIU."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(122, 41)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(239, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Follow these Power Up Instructions in Sequence."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 146)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(162, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "4)  Apply Power to the TIU Input."
        '
        'pnlInstructions
        '
        Me.pnlInstructions.Controls.Add(Me.lnkHideInstructions)
        Me.pnlInstructions.Controls.Add(Me.Label12)
        Me.pnlInstructions.Controls.Add(Me.Label1)
        Me.pnlInstructions.Controls.Add(Me.Label8)
        Me.pnlInstructions.Controls.Add(Me.Label3)
        Me.pnlInstructions.Controls.Add(Me.Label4)
        Me.pnlInstructions.Location = New System.Drawing.Point(2, 25)
        Me.pnlInstructions.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlInstructions.Name = "pnlInstructions"
        Me.pnlInstructions.Size = New System.Drawing.Size(491, 191)
        Me.pnlInstructions.TabIndex = 2
        Me.pnlInstructions.Visible = False
        '
        'lnkHideInstructions
        '
        Me.lnkHideInstructions.AutoSize = True
        Me.lnkHideInstructions.Location = New System.Drawing.Point(203, 6)
        Me.lnkHideInstructions.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lnkHideInstructions.Name = "lnkHideInstructions"
        Me.lnkHideInstructions.Size = New System.Drawing.Size(86, 13)
        Me.lnkHideInstructions.TabIndex = 11
        Me.lnkHideInstructions.TabStop = True
        Me.lnkHideInstructions.Text = "Hide Instructions"
        '
        'txtReceive
        '
        Me.txtReceive.Location = New System.Drawing.Point(12, 240)
        Me.txtReceive.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtReceive.Multiline = True
        Me.txtReceive.Name = "txtReceive"
        Me.txtReceive.ReadOnly = True
        Me.txtReceive.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReceive.Size = New System.Drawing.Size(476, 136)
        Me.txtReceive.TabIndex = 15
        '
        'txtSend
        '
        Me.txtSend.Location = New System.Drawing.Point(12, 72)
        Me.txtSend.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtSend.Multiline = True
        Me.txtSend.Name = "txtSend"
        Me.txtSend.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSend.Size = New System.Drawing.Size(476, 142)
        Me.txtSend.TabIndex = 16
        '
        'lnkShowInstructions
        '
        Me.lnkShowInstructions.AutoSize = True
        Me.lnkShowInstructions.Location = New System.Drawing.Point(165, 35)
        Me.lnkShowInstructions.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lnkShowInstructions.Name = "lnkShowInstructions"
        Me.lnkShowInstructions.Size = New System.Drawing.Size(169, 13)
        Me.lnkShowInstructions.TabIndex = 17
        Me.lnkShowInstructions.TabStop = True
        Me.lnkShowInstructions.Text = "Show TIU Connection Instructions"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 223)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Receive Window"
        '
        'btnClearReceive
        '
        Me.btnClearReceive.Location = New System.Drawing.Point(439, 221)
        Me.btnClearReceive.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnClearReceive.Name = "btnClearReceive"
        Me.btnClearReceive.Size = New System.Drawing.Size(50, 19)
        Me.btnClearReceive.TabIndex = 18
        Me.btnClearReceive.Text = "Clear"
        Me.btnClearReceive.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 56)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Send Window"
        '
        'btnClearSend
        '
        Me.btnClearSend.Location = New System.Drawing.Point(438, 54)
        Me.btnClearSend.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnClearSend.Name = "btnClearSend"
        Me.btnClearSend.Size = New System.Drawing.Size(50, 19)
        Me.btnClearSend.TabIndex = 20
        Me.btnClearSend.Text = "Clear"
        Me.btnClearSend.UseVisualStyleBackColor = True
        '
        'btnUnlock
        '
        Me.btnUnlock.Location = New System.Drawing.Point(566, 2)
        Me.btnUnlock.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnUnlock.Name = "btnUnlock"
        Me.btnUnlock.Size = New System.Drawing.Size(58, 19)
        Me.btnUnlock.TabIndex = 12
        Me.btnUnlock.Text = "Unlock"
        Me.btnUnlock.UseVisualStyleBackColor = True
        '
        'btnK004000
        '
        Me.btnK004000.Location = New System.Drawing.Point(522, 25)
        Me.btnK004000.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnK004000.Name = "btnK004000"
        Me.btnK004000.Size = New System.Drawing.Size(102, 19)
        Me.btnK004000.TabIndex = 21
        Me.btnK004000.Text = "K004000"
        Me.btnK004000.UseVisualStyleBackColor = True
        '
        'btnR004000000100
        '
        Me.btnR004000000100.Location = New System.Drawing.Point(522, 49)
        Me.btnR004000000100.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnR004000000100.Name = "btnR004000000100"
        Me.btnR004000000100.Size = New System.Drawing.Size(102, 19)
        Me.btnR004000000100.TabIndex = 22
        Me.btnR004000000100.Text = "R004000000100"
        Me.btnR004000000100.UseVisualStyleBackColor = True
        '
        'btnW004000000010
        '
        Me.btnW004000000010.Location = New System.Drawing.Point(522, 72)
        Me.btnW004000000010.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnW004000000010.Name = "btnW004000000010"
        Me.btnW004000000010.Size = New System.Drawing.Size(102, 19)
        Me.btnW004000000010.TabIndex = 23
        Me.btnW004000000010.Text = "W004000000010"
        Me.btnW004000000010.UseVisualStyleBackColor = True
        '
        'btnSendData
        '
        Me.btnSendData.Location = New System.Drawing.Point(522, 295)
        Me.btnSendData.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnSendData.Name = "btnSendData"
        Me.btnSendData.Size = New System.Drawing.Size(102, 19)
        Me.btnSendData.TabIndex = 27
        Me.btnSendData.Text = "Send Data"
        Me.btnSendData.UseVisualStyleBackColor = True
        '
        'btnW380000000010
        '
        Me.btnW380000000010.Location = New System.Drawing.Point(522, 186)
        Me.btnW380000000010.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnW380000000010.Name = "btnW380000000010"
        Me.btnW380000000010.Size = New System.Drawing.Size(102, 19)
        Me.btnW380000000010.TabIndex = 30
        Me.btnW380000000010.Text = "W380000000010"
        Me.btnW380000000010.UseVisualStyleBackColor = True
        '
        'btnR380000000100
        '
        Me.btnR380000000100.Location = New System.Drawing.Point(522, 162)
        Me.btnR380000000100.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnR380000000100.Name = "btnR380000000100"
        Me.btnR380000000100.Size = New System.Drawing.Size(102, 19)
        Me.btnR380000000100.TabIndex = 29
        Me.btnR380000000100.Text = "R380000000100"
        Me.btnR380000000100.UseVisualStyleBackColor = True
        '
        'btnK380000
        '
        Me.btnK380000.Location = New System.Drawing.Point(522, 139)
        Me.btnK380000.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnK380000.Name = "btnK380000"
        Me.btnK380000.Size = New System.Drawing.Size(102, 19)
        Me.btnK380000.TabIndex = 28
        Me.btnK380000.Text = "K380000"
        Me.btnK380000.UseVisualStyleBackColor = True
        '
        'btnSendEISData
        '
        Me.btnSendEISData.Location = New System.Drawing.Point(522, 364)
        Me.btnSendEISData.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSendEISData.Name = "btnSendEISData"
        Me.btnSendEISData.Size = New System.Drawing.Size(102, 19)
        Me.btnSendEISData.TabIndex = 31
        Me.btnSendEISData.Text = "Send EIS Data"
        Me.btnSendEISData.UseVisualStyleBackColor = True
        '
        'btnW004000000034
        '
        Me.btnW004000000034.Location = New System.Drawing.Point(522, 341)
        Me.btnW004000000034.Margin = New System.Windows.Forms.Padding(2)
        Me.btnW004000000034.Name = "btnW004000000034"
        Me.btnW004000000034.Size = New System.Drawing.Size(102, 19)
        Me.btnW004000000034.TabIndex = 32
        Me.btnW004000000034.Text = "W004000000034"
        Me.btnW004000000034.UseVisualStyleBackColor = True
        '
        'frmCommunicationWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 428)
        Me.Controls.Add(Me.btnW004000000034)
        Me.Controls.Add(Me.btnSendEISData)
        Me.Controls.Add(Me.btnW380000000010)
        Me.Controls.Add(Me.btnR380000000100)
        Me.Controls.Add(Me.btnK380000)
        Me.Controls.Add(Me.btnSendData)
        Me.Controls.Add(Me.btnW004000000010)
        Me.Controls.Add(Me.btnR004000000100)
        Me.Controls.Add(Me.btnK004000)
        Me.Controls.Add(Me.pnlInstructions)
        Me.Controls.Add(Me.btnUnlock)
        Me.Controls.Add(Me.btnClearSend)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnClearReceive)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSend)
        Me.Controls.Add(Me.txtReceive)
        Me.Controls.Add(Me.lnkShowInstructions)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpStatusBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCommunicationWindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Communcations Window"
        Me.grpStatusBox.ResumeLayout(False)
        Me.grpStatusBox.PerformLayout()
        Me.pnlInstructions.ResumeLayout(False)
        Me.pnlInstructions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents SerialPortAccess As System.IO.Ports.SerialPort
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents txtReceive As System.Windows.Forms.TextBox
    Friend WithEvents txtSend As System.Windows.Forms.TextBox
    Friend WithEvents lnkShowInstructions As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkHideInstructions As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClearReceive As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClearSend As System.Windows.Forms.Button
    Friend WithEvents btnUnlock As System.Windows.Forms.Button
    Friend WithEvents btnK004000 As System.Windows.Forms.Button
    Friend WithEvents btnR004000000100 As System.Windows.Forms.Button
    Friend WithEvents btnW004000000010 As System.Windows.Forms.Button
    Friend WithEvents btnSendData As System.Windows.Forms.Button
    Friend WithEvents btnW380000000010 As System.Windows.Forms.Button
    Friend WithEvents btnR380000000100 As System.Windows.Forms.Button
    Friend WithEvents btnK380000 As System.Windows.Forms.Button
    Friend WithEvents btnSendEISData As System.Windows.Forms.Button
    Friend WithEvents btnW004000000034 As System.Windows.Forms.Button

End Class
