<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtModel As System.Windows.Forms.TextBox
	Public WithEvents cmdLdFlash As System.Windows.Forms.Button
	Public WithEvents frmSetup As System.Windows.Forms.GroupBox
	Public WithEvents txtSvrResp As System.Windows.Forms.TextBox
	Public WithEvents ServerResponseGroup As System.Windows.Forms.GroupBox
	Public WithEvents Timer2 As System.Windows.Forms.Timer
	Public cdbHelpOpen As System.Windows.Forms.OpenFileDialog
	Public cdbHelpSave As System.Windows.Forms.SaveFileDialog
	Public cdbHelpFont As System.Windows.Forms.FontDialog
	Public cdbHelpColor As System.Windows.Forms.ColorDialog
	Public cdbHelpPrint As System.Windows.Forms.PrintDialog
	Public WithEvents cmdFindSrvrs As System.Windows.Forms.Button
	Public WithEvents combSrvrs As System.Windows.Forms.ComboBox
	Public WithEvents cmdLink As System.Windows.Forms.Button
	Public WithEvents frmCtlrAddr As System.Windows.Forms.GroupBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents txtRev As System.Windows.Forms.TextBox
	Public WithEvents txtError As System.Windows.Forms.TextBox
	Public WithEvents txtResults As System.Windows.Forms.TextBox
	Public WithEvents frmResults As System.Windows.Forms.GroupBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents lblLinkErr As System.Windows.Forms.Label
	Public WithEvents ImageICS As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdLdFlash = New System.Windows.Forms.Button()
		Me.ServerResponseGroup = New System.Windows.Forms.GroupBox()
		Me.txtSvrResp = New System.Windows.Forms.TextBox()
		Me.cmdFindSrvrs = New System.Windows.Forms.Button()
		Me.combSrvrs = New System.Windows.Forms.ComboBox()
		Me.cmdLink = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.txtResults = New System.Windows.Forms.TextBox()
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.txtModel = New System.Windows.Forms.TextBox()
		Me.frmSetup = New System.Windows.Forms.GroupBox()
		Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.cdbHelpOpen = New System.Windows.Forms.OpenFileDialog()
		Me.cdbHelpSave = New System.Windows.Forms.SaveFileDialog()
		Me.cdbHelpFont = New System.Windows.Forms.FontDialog()
		Me.cdbHelpColor = New System.Windows.Forms.ColorDialog()
		Me.cdbHelpPrint = New System.Windows.Forms.PrintDialog()
		Me.frmCtlrAddr = New System.Windows.Forms.GroupBox()
		Me.txtRev = New System.Windows.Forms.TextBox()
		Me.txtError = New System.Windows.Forms.TextBox()
		Me.frmResults = New System.Windows.Forms.GroupBox()
		Me.lblLinkErr = New System.Windows.Forms.Label()
		Me.ImageICS = New System.Windows.Forms.PictureBox()
		Me.ServerResponseGroup.SuspendLayout()
		Me.frmSetup.SuspendLayout()
		Me.frmCtlrAddr.SuspendLayout()
		Me.frmResults.SuspendLayout()
		CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdLdFlash
		'
		Me.cmdLdFlash.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLdFlash.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdLdFlash.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdLdFlash.Location = New System.Drawing.Point(12, 52)
		Me.cmdLdFlash.Name = "cmdLdFlash"
		Me.cmdLdFlash.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdLdFlash.Size = New System.Drawing.Size(102, 42)
		Me.cmdLdFlash.TabIndex = 13
		Me.cmdLdFlash.Text = "Program  Flash"
		Me.ToolTip1.SetToolTip(Me.cmdLdFlash, "Loads file into User Flash area")
		Me.cmdLdFlash.UseVisualStyleBackColor = False
		'
		'ServerResponseGroup
		'
		Me.ServerResponseGroup.BackColor = System.Drawing.SystemColors.Control
		Me.ServerResponseGroup.Controls.Add(Me.txtSvrResp)
		Me.ServerResponseGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ServerResponseGroup.Location = New System.Drawing.Point(20, 170)
		Me.ServerResponseGroup.Name = "ServerResponseGroup"
		Me.ServerResponseGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ServerResponseGroup.Size = New System.Drawing.Size(452, 132)
		Me.ServerResponseGroup.TabIndex = 10
		Me.ServerResponseGroup.TabStop = False
		Me.ServerResponseGroup.Text = "Server Response"
		Me.ToolTip1.SetToolTip(Me.ServerResponseGroup, "Displays ")
		'
		'txtSvrResp
		'
		Me.txtSvrResp.AcceptsReturn = True
		Me.txtSvrResp.BackColor = System.Drawing.SystemColors.Window
		Me.txtSvrResp.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSvrResp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSvrResp.Location = New System.Drawing.Point(20, 20)
		Me.txtSvrResp.MaxLength = 0
		Me.txtSvrResp.Multiline = True
		Me.txtSvrResp.Name = "txtSvrResp"
		Me.txtSvrResp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSvrResp.Size = New System.Drawing.Size(412, 84)
		Me.txtSvrResp.TabIndex = 11
		'
		'cmdFindSrvrs
		'
		Me.cmdFindSrvrs.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFindSrvrs.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFindSrvrs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFindSrvrs.Location = New System.Drawing.Point(10, 20)
		Me.cmdFindSrvrs.Name = "cmdFindSrvrs"
		Me.cmdFindSrvrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFindSrvrs.Size = New System.Drawing.Size(92, 41)
		Me.cmdFindSrvrs.TabIndex = 9
		Me.cmdFindSrvrs.Text = "Find Server"
		Me.ToolTip1.SetToolTip(Me.cmdFindSrvrs, "Scans for VXI-11 Services (Interfaces aka Controllers)")
		Me.cmdFindSrvrs.UseVisualStyleBackColor = False
		'
		'combSrvrs
		'
		Me.combSrvrs.BackColor = System.Drawing.SystemColors.Window
		Me.combSrvrs.Cursor = System.Windows.Forms.Cursors.Default
		Me.combSrvrs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.combSrvrs.Location = New System.Drawing.Point(120, 30)
		Me.combSrvrs.Name = "combSrvrs"
		Me.combSrvrs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.combSrvrs.Size = New System.Drawing.Size(242, 24)
		Me.combSrvrs.TabIndex = 8
		Me.ToolTip1.SetToolTip(Me.combSrvrs, "Select a found server or enter a server name before creating server link")
		'
		'cmdLink
		'
		Me.cmdLink.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLink.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdLink.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdLink.Location = New System.Drawing.Point(370, 20)
		Me.cmdLink.Name = "cmdLink"
		Me.cmdLink.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdLink.Size = New System.Drawing.Size(102, 42)
		Me.cmdLink.TabIndex = 7
		Me.cmdLink.Text = "Select and Create Link"
		Me.ToolTip1.SetToolTip(Me.cmdLink, "Creates VXI-11 link to selected server")
		Me.cmdLink.UseVisualStyleBackColor = False
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(551, 110)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(115, 32)
		Me.cmdHelp.TabIndex = 5
		Me.cmdHelp.Text = "Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Displays help file")
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'txtResults
		'
		Me.txtResults.AcceptsReturn = True
		Me.txtResults.BackColor = System.Drawing.SystemColors.Window
		Me.txtResults.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtResults.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtResults.Location = New System.Drawing.Point(20, 20)
		Me.txtResults.MaxLength = 0
		Me.txtResults.Multiline = True
		Me.txtResults.Name = "txtResults"
		Me.txtResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtResults.Size = New System.Drawing.Size(412, 112)
		Me.txtResults.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.txtResults, "Displays command and device responses.")
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(570, 490)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(117, 32)
		Me.cmdExit.TabIndex = 0
		Me.cmdExit.Text = "Exit"
		Me.ToolTip1.SetToolTip(Me.cmdExit, "Exits the program")
		Me.cmdExit.UseVisualStyleBackColor = False
		'
		'txtModel
		'
		Me.txtModel.AcceptsReturn = True
		Me.txtModel.BackColor = System.Drawing.SystemColors.Menu
		Me.txtModel.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtModel.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtModel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtModel.Location = New System.Drawing.Point(164, 9)
		Me.txtModel.MaxLength = 0
		Me.txtModel.Name = "txtModel"
		Me.txtModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtModel.Size = New System.Drawing.Size(412, 15)
		Me.txtModel.TabIndex = 14
		'
		'frmSetup
		'
		Me.frmSetup.BackColor = System.Drawing.SystemColors.Control
		Me.frmSetup.Controls.Add(Me.cmdLdFlash)
		Me.frmSetup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmSetup.Location = New System.Drawing.Point(490, 230)
		Me.frmSetup.Name = "frmSetup"
		Me.frmSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmSetup.Size = New System.Drawing.Size(126, 152)
		Me.frmSetup.TabIndex = 12
		Me.frmSetup.TabStop = False
		Me.frmSetup.Text = "    Setup"
		'
		'Timer2
		'
		Me.Timer2.Enabled = True
		Me.Timer2.Interval = 64000
		'
		'cdbHelpOpen
		'
		Me.cdbHelpOpen.FileName = "GPIBkybd2.htm"
		'
		'frmCtlrAddr
		'
		Me.frmCtlrAddr.BackColor = System.Drawing.SystemColors.Control
		Me.frmCtlrAddr.Controls.Add(Me.cmdFindSrvrs)
		Me.frmCtlrAddr.Controls.Add(Me.combSrvrs)
		Me.frmCtlrAddr.Controls.Add(Me.cmdLink)
		Me.frmCtlrAddr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmCtlrAddr.Location = New System.Drawing.Point(20, 80)
		Me.frmCtlrAddr.Name = "frmCtlrAddr"
		Me.frmCtlrAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmCtlrAddr.Size = New System.Drawing.Size(492, 77)
		Me.frmCtlrAddr.TabIndex = 6
		Me.frmCtlrAddr.TabStop = False
		Me.frmCtlrAddr.Text = "VXI-11 Servers"
		'
		'txtRev
		'
		Me.txtRev.AcceptsReturn = True
		Me.txtRev.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.txtRev.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtRev.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRev.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRev.Location = New System.Drawing.Point(350, 500)
		Me.txtRev.MaxLength = 0
		Me.txtRev.Name = "txtRev"
		Me.txtRev.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRev.Size = New System.Drawing.Size(172, 15)
		Me.txtRev.TabIndex = 4
		'
		'txtError
		'
		Me.txtError.AcceptsReturn = True
		Me.txtError.BackColor = System.Drawing.SystemColors.Window
		Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtError.Location = New System.Drawing.Point(20, 33)
		Me.txtError.MaxLength = 0
		Me.txtError.Name = "txtError"
		Me.txtError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtError.Size = New System.Drawing.Size(672, 22)
		Me.txtError.TabIndex = 3
		Me.txtError.Visible = False
		'
		'frmResults
		'
		Me.frmResults.BackColor = System.Drawing.SystemColors.Control
		Me.frmResults.Controls.Add(Me.txtResults)
		Me.frmResults.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmResults.Location = New System.Drawing.Point(20, 310)
		Me.frmResults.Name = "frmResults"
		Me.frmResults.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmResults.Size = New System.Drawing.Size(452, 152)
		Me.frmResults.TabIndex = 1
		Me.frmResults.TabStop = False
		Me.frmResults.Text = "Progress Window"
		'
		'lblLinkErr
		'
		Me.lblLinkErr.BackColor = System.Drawing.Color.Red
		Me.lblLinkErr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLinkErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLinkErr.Location = New System.Drawing.Point(520, 66)
		Me.lblLinkErr.Name = "lblLinkErr"
		Me.lblLinkErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLinkErr.Size = New System.Drawing.Size(172, 32)
		Me.lblLinkErr.TabIndex = 15
		Me.lblLinkErr.Text = "Warning -Link Lost"
		'
		'ImageICS
		'
		Me.ImageICS.Cursor = System.Windows.Forms.Cursors.Default
		Me.ImageICS.Image = CType(resources.GetObject("ImageICS.Image"), System.Drawing.Image)
		Me.ImageICS.Location = New System.Drawing.Point(490, 400)
		Me.ImageICS.Name = "ImageICS"
		Me.ImageICS.Size = New System.Drawing.Size(195, 64)
		Me.ImageICS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.ImageICS.TabIndex = 16
		Me.ImageICS.TabStop = False
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(713, 542)
		Me.Controls.Add(Me.txtModel)
		Me.Controls.Add(Me.frmSetup)
		Me.Controls.Add(Me.ServerResponseGroup)
		Me.Controls.Add(Me.frmCtlrAddr)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.txtRev)
		Me.Controls.Add(Me.txtError)
		Me.Controls.Add(Me.frmResults)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.lblLinkErr)
		Me.Controls.Add(Me.ImageICS)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(5, 29)
		Me.Name = "MainForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "4872  Auto Update Program"
		Me.ServerResponseGroup.ResumeLayout(False)
		Me.ServerResponseGroup.PerformLayout()
		Me.frmSetup.ResumeLayout(False)
		Me.frmCtlrAddr.ResumeLayout(False)
		Me.frmResults.ResumeLayout(False)
		Me.frmResults.PerformLayout()
		CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
