Partial Class dataEntry
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents PBImgRep As System.Windows.Forms.PictureBox
    Friend WithEvents TBStringRep As System.Windows.Forms.TextBox
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TBValue As System.Windows.Forms.TextBox
    Friend WithEvents BDelImgRep As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PBImgRep = New System.Windows.Forms.PictureBox
        Me.TBStringRep = New System.Windows.Forms.TextBox
        Me.TBValue = New System.Windows.Forms.TextBox
        Me.BDelImgRep = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'PBImgRep
        '
        Me.PBImgRep.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBImgRep.Location = New System.Drawing.Point(8, 32)
        Me.PBImgRep.Name = "PBImgRep"
        Me.PBImgRep.Size = New System.Drawing.Size(80, 48)
        Me.PBImgRep.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBImgRep.TabIndex = 5
        Me.PBImgRep.TabStop = False
        '
        'TBStringRep
        '
        Me.TBStringRep.Location = New System.Drawing.Point(48, 8)
        Me.TBStringRep.Name = "TBStringRep"
        Me.TBStringRep.Size = New System.Drawing.Size(80, 20)
        Me.TBStringRep.TabIndex = 4
        Me.TBStringRep.Text = ""
        '
        'TBValue
        '
        Me.TBValue.Location = New System.Drawing.Point(8, 8)
        Me.TBValue.Name = "TBValue"
        Me.TBValue.ReadOnly = True
        Me.TBValue.Size = New System.Drawing.Size(32, 20)
        Me.TBValue.TabIndex = 6
        Me.TBValue.Text = ""
        '
        'BDelImgRep
        '
        Me.BDelImgRep.Location = New System.Drawing.Point(96, 32)
        Me.BDelImgRep.Name = "BDelImgRep"
        Me.BDelImgRep.Size = New System.Drawing.Size(32, 23)
        Me.BDelImgRep.TabIndex = 7
        Me.BDelImgRep.Tag = ""
        Me.BDelImgRep.Text = "X"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Image Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'dataEntry
        '
        Me.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.Controls.Add(Me.BDelImgRep)
        Me.Controls.Add(Me.TBValue)
        Me.Controls.Add(Me.PBImgRep)
        Me.Controls.Add(Me.TBStringRep)
        Me.Name = "dataEntry"
        Me.Size = New System.Drawing.Size(136, 88)
        Me.ResumeLayout(False)

    End Sub

End Class
