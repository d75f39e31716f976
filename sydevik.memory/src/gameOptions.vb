''' <summary>
''' Game settings; m_winnersTurn keeps the turn with a player who just made a match.
''' </summary>
Public Class gameOptions
	Public m_winnersTurn As Boolean = False
End Class
