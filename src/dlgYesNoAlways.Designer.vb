Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgYesNoAlways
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
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnAlwaysYes As System.Windows.Forms.Button
    Friend WithEvents btnAlwaysNo As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblText = New System.Windows.Forms.Label
        Me.btnYes = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        Me.btnAlwaysYes = New System.Windows.Forms.Button
        Me.btnAlwaysNo = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(12, 12)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(416, 72)
        Me.lblText.TabIndex = 5
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(12, 96)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(80, 27)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "Ja"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(96, 96)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(80, 27)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "Nein"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'btnAlwaysYes
        '
        Me.btnAlwaysYes.Location = New System.Drawing.Point(180, 96)
        Me.btnAlwaysYes.Name = "btnAlwaysYes"
        Me.btnAlwaysYes.Size = New System.Drawing.Size(80, 27)
        Me.btnAlwaysYes.TabIndex = 2
        Me.btnAlwaysYes.Text = "Immer ja"
        Me.btnAlwaysYes.UseVisualStyleBackColor = True
        '
        'btnAlwaysNo
        '
        Me.btnAlwaysNo.Location = New System.Drawing.Point(264, 96)
        Me.btnAlwaysNo.Name = "btnAlwaysNo"
        Me.btnAlwaysNo.Size = New System.Drawing.Size(80, 27)
        Me.btnAlwaysNo.TabIndex = 3
        Me.btnAlwaysNo.Text = "Immer nein"
        Me.btnAlwaysNo.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(348, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dlgYesNoAlways
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 135)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnAlwaysYes)
        Me.Controls.Add(Me.btnAlwaysNo)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgYesNoAlways"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Frage"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
