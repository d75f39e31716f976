''' <summary>
''' Help > About. Its OK button closes it through its DialogResult.
''' </summary>
Public Class FAbout
    Inherits System.Windows.Forms.Form

End Class
