<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LPass = New System.Windows.Forms.Label
        Me.TBPassword = New System.Windows.Forms.TextBox
        Me.BOK = New System.Windows.Forms.Button
        Me.BCancel = New System.Windows.Forms.Button
        Me.RTBMsg = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'LPass
        '
        Me.LPass.Location = New System.Drawing.Point(16, 120)
        Me.LPass.Name = "LPass"
        Me.LPass.Size = New System.Drawing.Size(64, 16)
        Me.LPass.TabIndex = 1
        Me.LPass.Text = "Password:"
        '
        'TBPassword
        '
        Me.TBPassword.Location = New System.Drawing.Point(80, 120)
        Me.TBPassword.Name = "TBPassword"
        Me.TBPassword.TabIndex = 2
        Me.TBPassword.Text = ""
        '
        'BOK
        '
        Me.BOK.Location = New System.Drawing.Point(408, 160)
        Me.BOK.Name = "BOK"
        Me.BOK.TabIndex = 3
        Me.BOK.Text = "OK"
        '
        'BCancel
        '
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(328, 160)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.TabIndex = 4
        Me.BCancel.Text = "Cancel"
        '
        'RTBMsg
        '
        Me.RTBMsg.BackColor = System.Drawing.SystemColors.Control
        Me.RTBMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTBMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTBMsg.Location = New System.Drawing.Point(8, 8)
        Me.RTBMsg.Name = "RTBMsg"
        Me.RTBMsg.Size = New System.Drawing.Size(472, 96)
        Me.RTBMsg.TabIndex = 5
        Me.RTBMsg.Text = ""
        '
        'FRegister
        '
        Me.AcceptButton = Me.BOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BCancel
        Me.ClientSize = New System.Drawing.Size(490, 200)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTBMsg, Me.BCancel, Me.BOK, Me.TBPassword, Me.LPass})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FRegister"
        Me.Text = "register"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LPass As System.Windows.Forms.Label
    Friend WithEvents TBPassword As System.Windows.Forms.TextBox
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents RTBMsg As System.Windows.Forms.RichTextBox

End Class
