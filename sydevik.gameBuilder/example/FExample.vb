''' <summary>
''' A host of gameBuilderPanel: the panel builds the deck, the host's button saves it.
''' </summary>
Public Class FExample
    Inherits System.Windows.Forms.Form

    Friend WithEvents GameBuilderPanel1 As New sydevik.gameBuilder.gameBuilderPanel
    Friend WithEvents BSave As New System.Windows.Forms.Button

    Public Sub New()
        BSave.Text = "Save Card Deck"
        BSave.Width = 120
        ' The button is placed at the panel's Bottom, and the client height is the button's Bottom
        ' plus 8, so the button sits under the panel with an 8-pixel margin and the window is as
        ' wide as the panel.
        BSave.Location = New System.Drawing.Point(608, GameBuilderPanel1.Bottom)
        ClientSize = New System.Drawing.Size(GameBuilderPanel1.Width, BSave.Bottom + 8)
        Text = "gameBuilderPanel example"
        Controls.AddRange(New System.Windows.Forms.Control() {GameBuilderPanel1, BSave})
    End Sub

    Private Sub BSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BSave.Click
        GameBuilderPanel1.saveCardDeck()
    End Sub
End Class
