' Lays out a shuffled grid of Card controls, runs turns among registered IMemoryPlayer objects and
' keeps score. The call order is init, which stores the data and options and builds the grid
' through reset, then addPlayer for each player, then startGame. Every card selection, whether a
' human click or an AI's Card.selectCard, goes through itemSelected. itemSelected tracks the
' turn's first card, raises cardSelected, hides or locks the pair, and calls nextTurn, which calls
' the next player's yourTurn directly. AI turns therefore run nested inside that call chain. When
' every card is solved, the top scorer is announced and all cards are revealed and unlocked.
Imports sydevik.memoryLib, sydevik.bSound

Partial Public Class memoryBoard
    Protected m_cardDataItems As ArrayList
    Protected m_solved As Integer 'amount of solved cards
	'keep information about first turn selection
    Protected m_selected1 As Card = Nothing
    Protected m_gameOver As Boolean
    Protected m_players As ArrayList = New ArrayList
    ''' <summary>
    ''' Stays -1 until the first nextTurn increments it to 0.
    ''' </summary>
    Protected m_turn As Integer = -1
    ''' <summary>
    ''' Parallel to m_players: entry i holds player i's solved-card count.
    ''' </summary>
    Protected m_playerSolved As ArrayList = New ArrayList
    Protected m_options As gameOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Const ITEM_SPACE As Integer = 20
    Public Sub init(ByVal data As ArrayList, ByVal options As gameOptions)
		m_options = options
		m_cardDataItems = data
		reset()
        ' Stays disabled until startGame, so no card can be picked before players exist.
        Me.Enabled = False
    End Sub
    Public ReadOnly Property hasCards() As Boolean
        Get
            Return (m_cardDataItems IsNot Nothing)
        End Get
    End Property
    Public Sub addPlayer(ByVal player As IMemoryPlayer)
        m_players.Add(player)
        m_playerSolved.Add(0)
    End Sub

    Public Sub startGame()
        Dim c As Integer
        For c = 0 To m_playerSolved.Count - 1
            RaiseEvent scoreUpdated(c, CType(m_players(c), IMemoryPlayer).name, CInt(m_playerSolved(c)))
        Next
        Me.Enabled = True
        nextTurn(False)
    End Sub
    ''' <summary>
    ''' With True, returns only cards neither revealed nor checked, which are the AI's candidates.
    ''' Each child control is cast to Card.
    ''' </summary>
    Default Public ReadOnly Property cards(ByVal onlyNonRevealed As Boolean) As Card()
        Get
            Dim res As ArrayList = New ArrayList
            Dim c As Card
            Dim ctrl As System.Windows.Forms.Control
            For Each ctrl In Me.Controls
                c = CType(ctrl, Card)
                If (onlyNonRevealed = False OrElse (c.revealed = False AndAlso c.Checked = False)) Then
                    res.Add(c)
                End If
            Next
            Return CType(res.ToArray(GetType(Card)), Card())
        End Get
    End Property
    ''' <summary>
    ''' Fisher–Yates shuffle: position c swaps with a random index from c to Count-1 (Next excludes
    ''' its upper bound), and the last position needs no swap.
    ''' </summary>
    Protected Shared Sub shuffle(ByVal arr As ArrayList)
        Dim c As Integer
        Dim rand As New Random
        For c = 0 To arr.Count - 2
            swap(arr, c, rand.Next(c, arr.Count))
        Next
    End Sub
    Protected Shared Sub swap(ByVal arr As ArrayList, ByVal left As Integer, ByVal right As Integer)
        Dim tmp As Object = arr(left)
        arr(left) = arr(right)
        arr(right) = tmp
    End Sub
    Public Sub reset()
        Dim c As Integer, gameCard As Card
        Dim screenX As Integer, screenY As Integer
        Dim wid As Integer, hei As Integer
        Dim cpl As Integer, numLines As Integer
        Dim itemWidth As Integer, itemHeight As Integer
        ' clear also drops all players and scores, so players must be added again after any reset.
        clear()
        m_turn = -1
        m_selected1 = Nothing
        shuffle(m_cardDataItems)
        'reset scores
        m_solved = 0
		Dim l As Integer
		For Each l In m_playerSolved
			l = 0
		Next
        m_gameOver = False
		' Card counts missing from itemsPerLine get 6 per line, and the number of lines counts a
		' last, shorter line too.
		cpl = itemsPerLine(m_cardDataItems.Count)
		' Ceiling division: 18 cards at 6 per line give (18+5)\6 = 3 lines, and 22 cards give
		' (22+5)\6 = 4.
		numLines = (m_cardDataItems.Count + cpl - 1) \ cpl
		wid = Me.Width : hei = Me.Height
		itemWidth = Math.Floor((wid - ((cpl + 1) * ITEM_SPACE)) / cpl)
		itemHeight = Math.Floor((hei - ((numLines + 1) * ITEM_SPACE)) / numLines)
		If itemHeight > itemWidth / 1.4 Then itemHeight = itemWidth / 1.4
		screenX = ITEM_SPACE : screenY = ITEM_SPACE
		For c = 0 To m_cardDataItems.Count - 1
			gameCard = New Card(CType(m_cardDataItems(c), cardData), itemWidth, itemHeight)
			' Cards fill each row left to right, and every cpl-th card starts a new row at the
			' left margin.
			If c <> 0 Then
				If c Mod cpl = 0 Then
					screenY += (gameCard.Height + ITEM_SPACE) : screenX = ITEM_SPACE
				Else
					screenX += gameCard.Width + ITEM_SPACE
				End If
			End If
			gameCard.Location = New Point(screenX, screenY)
			' Card.OnClick suppresses Click for shown cards unless they are unlocked, so this
			' handler only sees permitted picks.
			AddHandler gameCard.Click, New System.EventHandler(AddressOf Me.itemSelected)
			Me.Controls.Add(gameCard)
		Next
	End Sub
    ''' <summary>
    ''' Uses the same size formula as reset but without the 1.4 cap, and leaves positions unchanged.
    ''' </summary>
    Protected Sub resizeCards(ByVal cardsPerLine As Integer, ByVal numOfLines As Integer)
        Dim gameCard As Card
        Dim wid As Integer = Me.Width, hei As Integer = Me.Height
        Dim itemWidth As Integer = Math.Floor((wid - ((cardsPerLine + 1) * ITEM_SPACE)) / cardsPerLine)
        Dim itemHeight As Integer = Math.Floor((hei - ((numOfLines + 1) * ITEM_SPACE)) / numOfLines)
        For Each gameCard In Me.Controls
            gameCard.Size = New Size(itemWidth, itemHeight)
        Next
    End Sub
    ''' <summary>
    ''' Example: 28 cards give 7 per line; counts not listed, such as 22, get 6.
    ''' </summary>
    Protected Function itemsPerLine(ByVal totalNum As Integer) As Integer
        Dim res As Integer = 6
        Select Case totalNum
            Case 4 : res = 2
            Case 6 : res = 3
            Case 8, 12, 16 : res = 4
            Case 10, 20 : res = 5
            Case 18, 24, 30, 36 : res = 6
            Case 14, 28, 42 : res = 7
            Case 32, 40, 48, 56, 64 : res = 8
        End Select
        itemsPerLine = res
    End Function
    ''' <summary>
    ''' Calls itemSelected directly, bypassing the card's own click handling, so Checked is not
    ''' toggled on this path.
    ''' </summary>
    Public Sub selectCard(ByVal gameCard As Card)
        itemSelected(gameCard, New EventArgs())
    End Sub
    Protected Sub itemSelected(ByVal sender As Object, ByVal e As EventArgs)
        Dim madeAMatch As Boolean = False
        sound.PlaySound("sound\\matchithit2.wav", False, False)
        ' With no players the selection is ignored, though a clicked card has already toggled by
        ' then.
        If m_players.Count <= 0 Then Exit Sub
        If m_gameOver Then
            RaiseEvent cardSelected(CType(sender, Card), -1) '-1 indicates game over
            Exit Sub
        End If
        ' First pick of the turn is remembered; the second pick decides match or mismatch.
        If m_selected1 Is Nothing Then
            m_selected1 = CType(sender, Card)
            RaiseEvent cardSelected(m_selected1, 1)
        Else
            RaiseEvent cardSelected(CType(sender, Card), 2)
            ' A mismatch pauses a second, then unchecks both so they show their backs.
            If m_selected1.getData().ID <> CType(sender, Card).getData().ID Then
                System.Threading.Thread.Sleep(1000)
                m_selected1.Checked = False 'concealed
                CType(sender, Card).Checked = False
            Else
                sound.PlaySound("sound\\wohoo.wav", False, False)
                madeAMatch = True
                ' On a match, both cards count toward the total and the current player's score.
                ' They stay checked but disabled, so they keep showing and can't be clicked.
                m_solved += 2
                m_playerSolved(m_turn) = CInt(m_playerSolved(m_turn)) + 2
                RaiseEvent scoreUpdated(m_turn, CType(m_players(m_turn), IMemoryPlayer).name, CInt(m_playerSolved(m_turn)))
                m_selected1.Enabled = False
                CType(sender, Card).Enabled = False
            End If
            ' Cleared before the win check and the next turn, so the next turn starts with no
            ' first card.
            m_selected1 = Nothing
            checkWiningCondition()
            If Not m_gameOver Then nextTurn(madeAMatch)
        End If
    End Sub
    Protected Sub nextTurn(ByVal madeAMatch As Boolean)
		' The turn advances unless a match was made with m_winnersTurn on. Example with two
		' players: m_turn 1 becomes 2 Mod 2 = 0.
		If Not madeAMatch OrElse m_options.m_winnersTurn = False Then
			m_turn += 1
			m_turn = m_turn Mod m_players.Count
		End If
		Dim currentPlayer As IMemoryPlayer = CType(m_players(m_turn), IMemoryPlayer)
		' The wait cursor covers an AI turn. That AI's picks re-enter itemSelected and nextTurn
		' inside yourTurn, so the cursor resets only after that chain returns.
		If currentPlayer.isHuman = False Then Me.Cursor = Cursors.WaitCursor
		RaiseEvent turnNotification(currentPlayer.name)
		currentPlayer.yourTurn()
		Me.Cursor = Cursors.Default
	End Sub
	Protected Function humanPlayerTurn() As Boolean
		' False before the first turn, while m_turn is -1.
		If m_turn = -1 OrElse CType(m_players(m_turn), IMemoryPlayer).isHuman = False Then Return False
		Return True
	End Function
	''' <summary>
	''' Check if somebody won
	''' </summary>
	Protected Sub checkWiningCondition()
		' Strict > means the lowest-numbered player wins a tie: scores 6 and 6 name player 0.
		If m_solved = m_cardDataItems.Count Then
			'game over we have a winner
			Dim c As Integer, winnerNum As Integer = 0, highest As Integer = -1
			For c = 0 To m_playerSolved.Count - 1
				If CInt(m_playerSolved(c)) > highest Then
					highest = CInt(m_playerSolved(c))
					winnerNum = c
				End If
			Next
			sound.PlaySound("sound\\matchitwin.wav", False, False)
			MsgBox("The winner is " & CType(m_players(winnerNum), IMemoryPlayer).name)
			RaiseEvent turnNotification("game over")
			m_gameOver = True
			' Cards become enabled, revealed and unlocked. Later clicks reach itemSelected and
			' raise cardSelected with -1.
			revealAll()
		End If
	End Sub
	Protected Sub revealAll()
		Dim ctrl As Control
		For Each ctrl In Me.Controls
			ctrl.Enabled = True
			CType(ctrl, Card).revealed = True
			CType(ctrl, Card).m_unlocked = True
		Next
	End Sub
	Protected Sub clear()
		m_players.Clear()
		m_playerSolved.Clear()
		' Copied first so each control can be disposed after it is removed from the collection.
		Dim old(Me.Controls.Count - 1) As Control
		Me.Controls.CopyTo(old, 0)
		Me.Controls.Clear()
		For Each ctrl As Control In old
			ctrl.Dispose()
		Next
	End Sub
	''' <summary>
	''' Works on a clone, so the caller's list is untouched. It repeatedly removes the first item
	''' and its first equal partner. Example: [A,B,A,B] clears in two rounds and returns True;
	''' [A,B,C,A] leaves B with no partner and returns False.
	''' </summary>
	Public Shared Function isValid(ByVal data As ArrayList) As Boolean
		Dim cd As cardData
		Dim ind As Integer
		data = CType(data.Clone(), ArrayList)
		If data.Count Mod 2 <> 0 Then Return False 'if number is odd
		While data.Count > 0
			cd = CType(data(0), cardData)
			ind = data.IndexOf(cd, 1)
			If ind = -1 Then
				Return False
			End If
			data.RemoveAt(ind)
			data.RemoveAt(0)
		End While
		Return True
	End Function
	''' <summary>
	''' cardNum is 1 or 2 for a turn's first or second pick, and -1 after game over.
	''' </summary>
	Public Event cardSelected(ByVal card As Card, ByVal cardNum As Integer)
	Public Event scoreUpdated(ByVal playerNum As Integer, ByVal playerName As String, ByVal score As Integer)
	Public Event turnNotification(ByVal turnOf As String)

	''' <summary>
	''' The Static images load on first paint and are kept afterwards. A strip is drawn above and
	''' below each card, at the card's width and the image's height.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		Static topImg As System.Drawing.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memolefttop.gif"))
		Static bottomImg As System.Drawing.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memoleftdown.gif"))
		Dim g As Graphics = e.Graphics
		Dim c As Control
		For Each c In Me.Controls
			g.DrawImage(topImg, c.Left, c.Top - topImg.Height, c.Width, topImg.Height)
			g.DrawImage(bottomImg, c.Left, c.Top + c.Height, c.Width, bottomImg.Height)
		Next
	End Sub
End Class
