''' <summary>
''' Options dialog that shows the gameOptions winner's-turn flag as two radio buttons. init must run
''' first; OK writes the choice back into that same object and closes with OK.
''' </summary>
Public Class FOptions
    Inherits System.Windows.Forms.Form

    Public Sub init(ByVal options As gameOptions)
        m_op = options
        If options.m_winnersTurn Then
            RBWinnersTurn.Checked = True
        Else
            RBLosersTurn.Checked = True
        End If
    End Sub

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        m_op.m_winnersTurn = RBWinnersTurn.Checked
        Me.DialogResult = DialogResult.OK
    End Sub

    Protected m_op As gameOptions
End Class
