<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmTest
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
	Public WithEvents _cmdTest_1 As System.Windows.Forms.Button
	Public WithEvents txtOut As System.Windows.Forms.TextBox
	Public WithEvents _cmdTest_0 As System.Windows.Forms.Button
	Public WithEvents txtIn As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTest))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me._cmdTest_1 = New System.Windows.Forms.Button
		Me.txtOut = New System.Windows.Forms.TextBox
		Me._cmdTest_0 = New System.Windows.Forms.Button
		Me.txtIn = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.Text = "Form1"
		Me.ClientSize = New System.Drawing.Size(470, 284)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmTest"
		Me._cmdTest_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me._cmdTest_1.Text = "Test2"
		Me.AcceptButton = Me._cmdTest_1
		Me._cmdTest_1.Size = New System.Drawing.Size(89, 45)
		Me._cmdTest_1.Location = New System.Drawing.Point(276, 64)
		Me._cmdTest_1.TabIndex = 3
		Me._cmdTest_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdTest_1.CausesValidation = True
		Me._cmdTest_1.Enabled = True
		Me._cmdTest_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdTest_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdTest_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdTest_1.TabStop = True
		Me._cmdTest_1.Name = "_cmdTest_1"
		Me.txtOut.AutoSize = False
		Me.txtOut.Size = New System.Drawing.Size(249, 217)
		Me.txtOut.Location = New System.Drawing.Point(16, 60)
		Me.txtOut.Multiline = True
		Me.txtOut.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtOut.TabIndex = 2
		Me.txtOut.AcceptsReturn = True
		Me.txtOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtOut.BackColor = System.Drawing.SystemColors.Window
		Me.txtOut.CausesValidation = True
		Me.txtOut.Enabled = True
		Me.txtOut.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOut.HideSelection = True
		Me.txtOut.ReadOnly = False
		Me.txtOut.MaxLength = 0
		Me.txtOut.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOut.TabStop = True
		Me.txtOut.Visible = True
		Me.txtOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtOut.Name = "txtOut"
		Me._cmdTest_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me._cmdTest_0.Text = "Test"
		Me._cmdTest_0.Size = New System.Drawing.Size(89, 45)
		Me._cmdTest_0.Location = New System.Drawing.Point(276, 16)
		Me._cmdTest_0.TabIndex = 1
		Me._cmdTest_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdTest_0.CausesValidation = True
		Me._cmdTest_0.Enabled = True
		Me._cmdTest_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdTest_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdTest_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdTest_0.TabStop = True
		Me._cmdTest_0.Name = "_cmdTest_0"
		Me.txtIn.AutoSize = False
		Me.txtIn.Size = New System.Drawing.Size(249, 45)
		Me.txtIn.Location = New System.Drawing.Point(16, 12)
		Me.txtIn.TabIndex = 0
		Me.txtIn.AcceptsReturn = True
		Me.txtIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtIn.BackColor = System.Drawing.SystemColors.Window
		Me.txtIn.CausesValidation = True
		Me.txtIn.Enabled = True
		Me.txtIn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtIn.HideSelection = True
		Me.txtIn.ReadOnly = False
		Me.txtIn.MaxLength = 0
		Me.txtIn.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtIn.MultiLine = False
		Me.txtIn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtIn.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtIn.TabStop = True
		Me.txtIn.Visible = True
		Me.txtIn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtIn.Name = "txtIn"
		Me.Controls.Add(_cmdTest_1)
		Me.Controls.Add(txtOut)
		Me.Controls.Add(_cmdTest_0)
		Me.Controls.Add(txtIn)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
