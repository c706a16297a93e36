Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlert
#Region "Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents chkRepeat As System.Windows.Forms.CheckBox
    Public WithEvents _btnSel_4 As System.Windows.Forms.Button
    Public WithEvents _btnSel_3 As System.Windows.Forms.Button
    Public WithEvents _btnSel_2 As System.Windows.Forms.Button
    Public WithEvents _btnSel_1 As System.Windows.Forms.Button
    Public WithEvents _btnSel_0 As System.Windows.Forms.Button
    Public WithEvents lbltxt As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkRepeat = New System.Windows.Forms.CheckBox
        Me._btnSel_4 = New System.Windows.Forms.Button
        Me._btnSel_3 = New System.Windows.Forms.Button
        Me._btnSel_2 = New System.Windows.Forms.Button
        Me._btnSel_1 = New System.Windows.Forms.Button
        Me._btnSel_0 = New System.Windows.Forms.Button
        Me.lbltxt = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkRepeat
        '
        Me.chkRepeat.BackColor = System.Drawing.SystemColors.Control
        Me.chkRepeat.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRepeat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRepeat.Location = New System.Drawing.Point(8, 232)
        Me.chkRepeat.Name = "chkRepeat"
        Me.chkRepeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRepeat.Size = New System.Drawing.Size(113, 25)
        Me.chkRepeat.TabIndex = 6
        Me.chkRepeat.Text = "Wiederholen"
        Me.chkRepeat.UseVisualStyleBackColor = False
        '
        '_btnSel_4
        '
        Me._btnSel_4.BackColor = System.Drawing.SystemColors.Control
        Me._btnSel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSel_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnSel_4.Location = New System.Drawing.Point(456, 272)
        Me._btnSel_4.Name = "_btnSel_4"
        Me._btnSel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSel_4.Size = New System.Drawing.Size(105, 33)
        Me._btnSel_4.TabIndex = 4
        Me._btnSel_4.Tag = "4"
        Me._btnSel_4.Text = "Abbrechen"
        Me._btnSel_4.UseVisualStyleBackColor = False
        '
        '_btnSel_3
        '
        Me._btnSel_3.BackColor = System.Drawing.SystemColors.Control
        Me._btnSel_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSel_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnSel_3.Location = New System.Drawing.Point(344, 272)
        Me._btnSel_3.Name = "_btnSel_3"
        Me._btnSel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSel_3.Size = New System.Drawing.Size(105, 33)
        Me._btnSel_3.TabIndex = 3
        Me._btnSel_3.Tag = "3"
        Me._btnSel_3.Text = "Überspringen"
        Me._btnSel_3.UseVisualStyleBackColor = False
        '
        '_btnSel_2
        '
        Me._btnSel_2.BackColor = System.Drawing.SystemColors.Control
        Me._btnSel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSel_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnSel_2.Location = New System.Drawing.Point(232, 272)
        Me._btnSel_2.Name = "_btnSel_2"
        Me._btnSel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSel_2.Size = New System.Drawing.Size(105, 33)
        Me._btnSel_2.TabIndex = 2
        Me._btnSel_2.Tag = "2"
        Me._btnSel_2.Text = "Umbenennen"
        Me._btnSel_2.UseVisualStyleBackColor = False
        '
        '_btnSel_1
        '
        Me._btnSel_1.BackColor = System.Drawing.SystemColors.Control
        Me._btnSel_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSel_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnSel_1.Location = New System.Drawing.Point(120, 272)
        Me._btnSel_1.Name = "_btnSel_1"
        Me._btnSel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSel_1.Size = New System.Drawing.Size(105, 33)
        Me._btnSel_1.TabIndex = 1
        Me._btnSel_1.Tag = "1"
        Me._btnSel_1.Text = "Ersetzen"
        Me._btnSel_1.UseVisualStyleBackColor = False
        '
        '_btnSel_0
        '
        Me._btnSel_0.BackColor = System.Drawing.SystemColors.Control
        Me._btnSel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._btnSel_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._btnSel_0.Location = New System.Drawing.Point(8, 272)
        Me._btnSel_0.Name = "_btnSel_0"
        Me._btnSel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._btnSel_0.Size = New System.Drawing.Size(105, 33)
        Me._btnSel_0.TabIndex = 0
        Me._btnSel_0.Tag = "0"
        Me._btnSel_0.Text = "Zusammenführen"
        Me._btnSel_0.UseVisualStyleBackColor = False
        '
        'lbltxt
        '
        Me.lbltxt.AutoSize = True
        Me.lbltxt.BackColor = System.Drawing.SystemColors.Control
        Me.lbltxt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbltxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltxt.Location = New System.Drawing.Point(253, 32)
        Me.lbltxt.Name = "lbltxt"
        Me.lbltxt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbltxt.Size = New System.Drawing.Size(0, 13)
        Me.lbltxt.TabIndex = 5
        Me.lbltxt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmAlert
        '
        Me.AcceptButton = Me._btnSel_0
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(569, 324)
        Me.Controls.Add(Me.chkRepeat)
        Me.Controls.Add(Me._btnSel_4)
        Me.Controls.Add(Me._btnSel_3)
        Me.Controls.Add(Me._btnSel_2)
        Me.Controls.Add(Me._btnSel_1)
        Me.Controls.Add(Me._btnSel_0)
        Me.Controls.Add(Me.lbltxt)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlert"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
