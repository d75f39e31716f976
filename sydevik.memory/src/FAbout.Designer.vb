<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FAbout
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
        Me.LName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BOK
        '
        Me.BOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BOK.Location = New System.Drawing.Point(112, 64)
        Me.BOK.Name = "BOK"
        Me.BOK.TabIndex = 0
        Me.BOK.Text = "OK"
        '
        'LName
        '
        Me.LName.Location = New System.Drawing.Point(16, 16)
        Me.LName.Name = "LName"
        Me.LName.Size = New System.Drawing.Size(272, 32)
        Me.LName.TabIndex = 1
        Me.LName.Text = "Memory"
        Me.LName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FAbout
        '
        Me.AcceptButton = Me.BOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 104)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LName, Me.BOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents LName As System.Windows.Forms.Label

End Class
