<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FOptions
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BOK = New System.Windows.Forms.Button
        Me.BCancel = New System.Windows.Forms.Button
        Me.RBWinnersTurn = New System.Windows.Forms.RadioButton
        Me.RBLosersTurn = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BOK
        '
        Me.BOK.Location = New System.Drawing.Point(336, 288)
        Me.BOK.Name = "BOK"
        Me.BOK.TabIndex = 0
        Me.BOK.Text = "OK"
        '
        'BCancel
        '
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(248, 288)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.TabIndex = 1
        Me.BCancel.Text = "Cancel"
        '
        'RBWinnersTurn
        '
        Me.RBWinnersTurn.Location = New System.Drawing.Point(96, 16)
        Me.RBWinnersTurn.Name = "RBWinnersTurn"
        Me.RBWinnersTurn.TabIndex = 2
        Me.RBWinnersTurn.Text = "Winners turn"
        '
        'RBLosersTurn
        '
        Me.RBLosersTurn.Checked = True
        Me.RBLosersTurn.Location = New System.Drawing.Point(96, 40)
        Me.RBLosersTurn.Name = "RBLosersTurn"
        Me.RBLosersTurn.TabIndex = 3
        Me.RBLosersTurn.TabStop = True
        Me.RBLosersTurn.Text = "Lossers turn"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(200, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 56)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "in the event a player makes a match, winners turn will give him an extra turn. Lo" & _
            "sers turn will always rotate the turn to the other player."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Turn rotation:"
        '
        'FOptions
        '
        Me.AcceptButton = Me.BOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BCancel
        Me.ClientSize = New System.Drawing.Size(416, 318)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.Label1, Me.RBLosersTurn, Me.RBWinnersTurn, Me.BCancel, Me.BOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FOptions"
        Me.Text = "Options"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents RBWinnersTurn As System.Windows.Forms.RadioButton
    Friend WithEvents RBLosersTurn As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
