<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDB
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdImport As System.Windows.Forms.Button
	Public WithEvents cmdAnalyse As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdImport = New System.Windows.Forms.Button
		Me.cmdAnalyse = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.Panel
		Me.btnSelect = New System.Windows.Forms.Button
		Me.txtFileName = New System.Windows.Forms.TextBox
		Me.lblFile = New System.Windows.Forms.Label
		Me.sStripImport = New System.Windows.Forms.StatusStrip
		Me.sLBLImport = New System.Windows.Forms.ToolStripStatusLabel
		Me.cdlg1 = New System.Windows.Forms.OpenFileDialog
		Me.Help = New System.Windows.Forms.HelpProvider
		Me.Frame1.SuspendLayout()
		Me.sStripImport.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(7, 124)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "schließen"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImport.Location = New System.Drawing.Point(207, 124)
		Me.cmdImport.Name = "cmdImport"
		Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImport.Size = New System.Drawing.Size(89, 25)
		Me.cmdImport.TabIndex = 5
		Me.cmdImport.Text = "Importieren"
		Me.cmdImport.UseVisualStyleBackColor = False
		Me.cmdAnalyse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAnalyse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAnalyse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAnalyse.Location = New System.Drawing.Point(120, 124)
		Me.cmdAnalyse.Name = "cmdAnalyse"
		Me.cmdAnalyse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAnalyse.Size = New System.Drawing.Size(81, 25)
		Me.cmdAnalyse.TabIndex = 4
		Me.cmdAnalyse.Text = "analysieren"
		Me.cmdAnalyse.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.btnSelect)
		Me.Frame1.Controls.Add(Me.txtFileName)
		Me.Frame1.Controls.Add(Me.lblFile)
		Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 8)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(305, 100)
		Me.Frame1.TabIndex = 0
		Me.Frame1.Text = "Frame1"
		Me.btnSelect.Location = New System.Drawing.Point(67, 48)
		Me.btnSelect.Name = "btnSelect"
		Me.btnSelect.Size = New System.Drawing.Size(182, 24)
		Me.btnSelect.TabIndex = 2
		Me.btnSelect.Text = "auswählen"
		Me.btnSelect.UseVisualStyleBackColor = True
		Me.txtFileName.Location = New System.Drawing.Point(85, 15)
		Me.txtFileName.Name = "txtFileName"
		Me.txtFileName.Size = New System.Drawing.Size(203, 20)
		Me.txtFileName.TabIndex = 1
		Me.lblFile.AutoSize = True
		Me.lblFile.Location = New System.Drawing.Point(13, 17)
		Me.lblFile.Name = "lblFile"
		Me.lblFile.Size = New System.Drawing.Size(61, 13)
		Me.lblFile.TabIndex = 0
		Me.lblFile.Text = "Dateiname:"
		Me.sStripImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sLBLImport})
		Me.sStripImport.Location = New System.Drawing.Point(0, 158)
		Me.sStripImport.Name = "sStripImport"
		Me.sStripImport.Size = New System.Drawing.Size(323, 22)
		Me.sStripImport.TabIndex = 7
		Me.sStripImport.Text = "StatusStrip1"
		Me.sLBLImport.Name = "sLBLImport"
		Me.sLBLImport.Size = New System.Drawing.Size(0, 17)
		Me.cdlg1.DefaultExt = "sqlite"
		Me.cdlg1.FileName = "RepLite.sqlite"
		Me.cdlg1.Filter = "Datenbanken (*.sqlite)|*.sqlite|Alle Dateien(*.*)|*.*"
		Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
		Me.AcceptButton = Me.cmdImport
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(323, 180)
		Me.Controls.Add(Me.sStripImport)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdImport)
		Me.Controls.Add(Me.cmdAnalyse)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Help.SetHelpKeyword(Me, "Datenbank importieren")
		Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.Help.SetHelpString(Me, "ImportDB")
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmImportDB"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Help.SetShowHelp(Me, True)
		Me.Text = "frmImportDB"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.sStripImport.ResumeLayout(False)
		Me.sStripImport.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents sStripImport As System.Windows.Forms.StatusStrip
	Friend WithEvents sLBLImport As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
	Friend WithEvents lblFile As System.Windows.Forms.Label
	Friend WithEvents cdlg1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents Help As System.Windows.Forms.HelpProvider
#End Region 
End Class
