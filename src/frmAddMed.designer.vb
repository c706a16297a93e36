<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddMed
	Inherits System.Windows.Forms.Form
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents txtPotenzMax As System.Windows.Forms.TextBox
	Public WithEvents txtPotenzMin As System.Windows.Forms.TextBox
	Public WithEvents chkLeft As System.Windows.Forms.CheckBox
	Public WithEvents chkRight As System.Windows.Forms.CheckBox
	Public WithEvents chkSpirit As System.Windows.Forms.CheckBox
	Public WithEvents chkBody As System.Windows.Forms.CheckBox
	Public WithEvents txtDescription As System.Windows.Forms.TextBox
	Public WithEvents txtMedName As System.Windows.Forms.TextBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents _lbl_3 As System.Windows.Forms.Label
	Public WithEvents _lbl_2 As System.Windows.Forms.Label
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddMed))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtPotenzMax = New System.Windows.Forms.TextBox
		Me.txtPotenzMin = New System.Windows.Forms.TextBox
		Me.chkLeft = New System.Windows.Forms.CheckBox
		Me.chkRight = New System.Windows.Forms.CheckBox
		Me.chkSpirit = New System.Windows.Forms.CheckBox
		Me.chkBody = New System.Windows.Forms.CheckBox
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.txtMedName = New System.Windows.Forms.TextBox
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me._lbl_3 = New System.Windows.Forms.Label
		Me._lbl_2 = New System.Windows.Forms.Label
		Me._lbl_1 = New System.Windows.Forms.Label
		Me._lbl_0 = New System.Windows.Forms.Label
		Me.Help = New System.Windows.Forms.HelpProvider
		Me.txtLink = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblLink = New System.Windows.Forms.LinkLabel
		Me.SuspendLayout()
		'
		'txtPotenzMax
		'
		Me.txtPotenzMax.AcceptsReturn = True
		Me.txtPotenzMax.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.txtPotenzMax.BackColor = System.Drawing.SystemColors.Window
		Me.txtPotenzMax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPotenzMax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPotenzMax.Location = New System.Drawing.Point(247, 176)
		Me.txtPotenzMax.MaxLength = 0
		Me.txtPotenzMax.Name = "txtPotenzMax"
		Me.txtPotenzMax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPotenzMax.Size = New System.Drawing.Size(105, 20)
		Me.txtPotenzMax.TabIndex = 7
		'
		'txtPotenzMin
		'
		Me.txtPotenzMin.AcceptsReturn = True
		Me.txtPotenzMin.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.txtPotenzMin.BackColor = System.Drawing.SystemColors.Window
		Me.txtPotenzMin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPotenzMin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPotenzMin.Location = New System.Drawing.Point(247, 136)
		Me.txtPotenzMin.MaxLength = 0
		Me.txtPotenzMin.Name = "txtPotenzMin"
		Me.txtPotenzMin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPotenzMin.Size = New System.Drawing.Size(105, 20)
		Me.txtPotenzMin.TabIndex = 6
		'
		'chkLeft
		'
		Me.chkLeft.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.chkLeft.BackColor = System.Drawing.SystemColors.Control
		Me.chkLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkLeft.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLeft.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkLeft.Location = New System.Drawing.Point(247, 88)
		Me.chkLeft.Name = "chkLeft"
		Me.chkLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkLeft.Size = New System.Drawing.Size(97, 17)
		Me.chkLeft.TabIndex = 5
		Me.chkLeft.Text = "Links"
		Me.chkLeft.UseVisualStyleBackColor = False
		'
		'chkRight
		'
		Me.chkRight.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.chkRight.BackColor = System.Drawing.SystemColors.Control
		Me.chkRight.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRight.Location = New System.Drawing.Point(247, 64)
		Me.chkRight.Name = "chkRight"
		Me.chkRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRight.Size = New System.Drawing.Size(97, 17)
		Me.chkRight.TabIndex = 4
		Me.chkRight.Text = "Rechts"
		Me.chkRight.UseVisualStyleBackColor = False
		'
		'chkSpirit
		'
		Me.chkSpirit.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.chkSpirit.BackColor = System.Drawing.SystemColors.Control
		Me.chkSpirit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkSpirit.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSpirit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSpirit.Location = New System.Drawing.Point(247, 40)
		Me.chkSpirit.Name = "chkSpirit"
		Me.chkSpirit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSpirit.Size = New System.Drawing.Size(97, 17)
		Me.chkSpirit.TabIndex = 3
		Me.chkSpirit.Text = "Geist"
		Me.chkSpirit.UseVisualStyleBackColor = False
		'
		'chkBody
		'
		Me.chkBody.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.chkBody.BackColor = System.Drawing.SystemColors.Control
		Me.chkBody.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkBody.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBody.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBody.Location = New System.Drawing.Point(247, 16)
		Me.chkBody.Name = "chkBody"
		Me.chkBody.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBody.Size = New System.Drawing.Size(97, 17)
		Me.chkBody.TabIndex = 2
		Me.chkBody.Text = "Koerper"
		Me.chkBody.UseVisualStyleBackColor = False
		'
		'txtDescription
		'
		Me.txtDescription.AcceptsReturn = True
		Me.txtDescription.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right
		Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDescription.Location = New System.Drawing.Point(16, 56)
		Me.txtDescription.MaxLength = 0
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDescription.Size = New System.Drawing.Size(208, 270)
		Me.txtDescription.TabIndex = 1
		'
		'txtMedName
		'
		Me.txtMedName.AcceptsReturn = True
		Me.txtMedName.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right)
		Me.txtMedName.BackColor = System.Drawing.SystemColors.Window
		Me.txtMedName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMedName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMedName.Location = New System.Drawing.Point(16, 16)
		Me.txtMedName.MaxLength = 0
		Me.txtMedName.Name = "txtMedName"
		Me.txtMedName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMedName.Size = New System.Drawing.Size(208, 20)
		Me.txtMedName.TabIndex = 0
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(271, 301)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(81, 25)
		Me.btnCancel.TabIndex = 9
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.Enabled = False
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(271, 269)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(81, 25)
		Me.btnOK.TabIndex = 8
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'_lbl_3
		'
		Me._lbl_3.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_3.Location = New System.Drawing.Point(247, 160)
		Me._lbl_3.Name = "_lbl_3"
		Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_3.Size = New System.Drawing.Size(113, 17)
		Me._lbl_3.TabIndex = 13
		Me._lbl_3.Text = "Potenz Max."
		'
		'_lbl_2
		'
		Me._lbl_2.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_2.Location = New System.Drawing.Point(247, 120)
		Me._lbl_2.Name = "_lbl_2"
		Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_2.Size = New System.Drawing.Size(113, 17)
		Me._lbl_2.TabIndex = 12
		Me._lbl_2.Text = "Potenz Min."
		'
		'_lbl_1
		'
		Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_1.Location = New System.Drawing.Point(16, 40)
		Me._lbl_1.Name = "_lbl_1"
		Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_1.Size = New System.Drawing.Size(113, 17)
		Me._lbl_1.TabIndex = 11
		Me._lbl_1.Text = "Beschreibung"
		'
		'_lbl_0
		'
		Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_0.Location = New System.Drawing.Point(16, 0)
		Me._lbl_0.Name = "_lbl_0"
		Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_0.Size = New System.Drawing.Size(113, 17)
		Me._lbl_0.TabIndex = 10
		Me._lbl_0.Text = "Name"
		'
		'Help
		'
		Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
		'
		'txtLink
		'
		Me.txtLink.AcceptsReturn = True
		Me.txtLink.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.txtLink.BackColor = System.Drawing.SystemColors.Window
		Me.txtLink.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLink.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLink.Location = New System.Drawing.Point(247, 218)
		Me.txtLink.MaxLength = 0
		Me.txtLink.Name = "txtLink"
		Me.txtLink.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLink.Size = New System.Drawing.Size(105, 20)
		Me.txtLink.TabIndex = 14
		'
		'Label1
		'
		Me.Label1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right))
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(247, 202)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(113, 17)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "Link"
		'
		'lblLink
		'
		Me.lblLink.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
		Me.lblLink.AutoSize = True
		Me.lblLink.Location = New System.Drawing.Point(16, 333)
		Me.lblLink.Name = "lblLink"
		Me.lblLink.Size = New System.Drawing.Size(59, 13)
		Me.lblLink.TabIndex = 16
		Me.lblLink.TabStop = True
		Me.lblLink.Text = ""
		'
		'frmAddMed
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(370, 355)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblLink)
		Me.Controls.Add(Me.txtLink)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtPotenzMax)
		Me.Controls.Add(Me.txtPotenzMin)
		Me.Controls.Add(Me.chkLeft)
		Me.Controls.Add(Me.chkRight)
		Me.Controls.Add(Me.chkSpirit)
		Me.Controls.Add(Me.chkBody)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.txtMedName)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me._lbl_3)
		Me.Controls.Add(Me._lbl_2)
		Me.Controls.Add(Me._lbl_1)
		Me.Controls.Add(Me._lbl_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.HelpButton = True
		Me.Help.SetHelpKeyword(Me, "Medikament hinzufuegen")
		Me.Help.SetHelpString(Me, "AddMed")
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAddMed"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Help.SetShowHelp(Me, True)
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "frmAddMed"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Help As System.Windows.Forms.HelpProvider
	Public WithEvents txtLink As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblLink As System.Windows.Forms.LinkLabel
#End Region 
End Class
