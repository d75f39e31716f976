' A computer player watches every card selection on the board and plays from memory. Each
' selection that memoryBoard reports through cardSelected is stored in two tables keyed by card
' data ID: the first card instance seen for that ID, and a second, different instance. On its turn
' it prefers a hidden remembered card whose partner is also remembered, then an unseen card, then
' a random hidden one, and then tries to match it from memory. The level sets the chance that
' memory is used at all. It also counts turns where a known partner was ignored and reports them
' through mistakesObservedUpdated.
Imports sydevik.memoryLib
Public Class memoryAI : Implements IMemoryPlayer
    Public Event mistakesObservedUpdated(ByVal mistakes As Integer)
    Protected m_monitorFirst As Hashtable 'first time every card appears
    Protected m_monitorSecond As Hashtable 'second time every card appears
    ''' <summary>
    ''' Set when the board reports selection 1 and read on selection 2 of the same turn.
    ''' </summary>
    Protected m_firstTurnCard As Card = Nothing
    Protected m_mistakesObserved As Integer
    Protected m_memoryGameBoard As memoryBoard
	Protected m_randomizer As Random
	Protected m_level As Integer
	Public ReadOnly Property name() As String Implements IMemoryPlayer.name
		Get
			Return "Computer"
		End Get
	End Property
	Public ReadOnly Property mistakes() As Integer
		Get
			Return m_mistakesObserved
		End Get
	End Property
	Public Sub New()
		reset()
	End Sub
	Public Sub New(ByVal memoryGameBoard As sydevik.memory.memoryBoard, ByVal level As Integer)
		reset()
		m_level = level
		m_memoryGameBoard = memoryGameBoard
		join(memoryGameBoard)
	End Sub
	Public Sub reset()
		m_randomizer = New System.Random(Now.Second)
		m_monitorFirst = New Hashtable
		m_monitorSecond = New Hashtable
		m_mistakesObserved = 0
		RaiseEvent mistakesObservedUpdated(m_mistakesObserved)
	End Sub
	Public Sub setLevel(ByVal level As Integer)
		m_level = level
	End Sub
	Public Sub setBoard(ByVal memoryGameBoard As memoryBoard)
		m_memoryGameBoard = memoryGameBoard
		join(memoryGameBoard)
	End Sub
	Public Sub join(ByVal memoryGameBoard As memoryBoard)
		AddHandler memoryGameBoard.cardSelected, AddressOf Me.cardSelected
	End Sub
	''' <summary>
	''' commitToMemory runs first, so the tables already hold this card. A mistake is counted when
	''' the turn's two cards don't match (or the same card was picked twice) while memory held
	''' another instance of the first card's ID. Example: A1 was seen in an earlier turn, and a
	''' player now turns A2 and then B; m_monitorFirst(A) is A1, not A2, so this counts.
	''' </summary>
	Protected Sub cardSelected(ByVal c As Card, ByVal cardNumber As Integer)
		commitToMemory(c)
		If cardNumber = 1 Then
			m_firstTurnCard = c
		ElseIf cardNumber = 2 Then
			If m_firstTurnCard.getData().ID <> c.getData().ID OrElse m_firstTurnCard Is c Then
				If m_monitorFirst.Contains(m_firstTurnCard.getData().ID) AndAlso m_monitorFirst(m_firstTurnCard.getData().ID) IsNot m_firstTurnCard _
				OrElse m_monitorSecond.Contains(m_firstTurnCard.getData().ID) AndAlso m_monitorSecond(m_firstTurnCard.getData().ID) IsNot m_firstTurnCard Then
					m_mistakesObserved += 1
					RaiseEvent mistakesObservedUpdated(m_mistakesObserved)
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' The first sighting of an ID goes to m_monitorFirst and a different instance with that ID
	''' goes to m_monitorSecond. Seeing a stored card again changes nothing. A third distinct
	''' instance with the same ID triggers Trace.Fail, since each ID is meant to sit on exactly one
	''' pair.
	''' </summary>
	Protected Sub commitToMemory(ByVal c As Card)
		If Not m_monitorFirst.Contains(c.getData().ID) Then
			m_monitorFirst.Add(c.getData().ID, c)
		ElseIf m_monitorFirst(c.getData().ID) IsNot c Then
			If Not m_monitorSecond.Contains(c.getData().ID) Then
				'second time we see this card and m_monitorFirst doesn't contain it
				m_monitorSecond.Add(c.getData().ID, c)
			ElseIf m_monitorSecond(c.getData().ID) IsNot c Then
				'we already have this card in both monitors
				System.Diagnostics.Trace.Fail("code error")
			End If
		End If
	End Sub
    ''' <summary>
    ''' Selecting a card calls the board's itemSelected synchronously, so board state changes
    ''' between picks. The sleeps only pace play.
    ''' </summary>
    Protected Sub yourTurn() Implements IMemoryPlayer.yourTurn
        System.Threading.Thread.Sleep(1000) 'just to make the game slaw
        Dim secondSelection As Card, firstSelection As Card
        Dim validLocations() As Card = m_memoryGameBoard.cards(True)
		firstSelection = recallOneWithAPair()
		If firstSelection Is Nothing Then
			For Each c1 As Card In validLocations
				If Not haveSeen(c1) Then
					firstSelection = c1
					Exit For
				End If
			Next
			' Next's upper bound is exclusive, so any index of a hidden card can be chosen.
			If firstSelection Is Nothing Then firstSelection = validLocations(m_randomizer.Next(0, validLocations.Length))
		End If
        firstSelection.selectCard()
        System.Threading.Thread.Sleep(1000) 'just to make the game slaw
        ' Refetched because the first selection is now checked and must not be chosen again.
        validLocations = m_memoryGameBoard.cards(True)
		secondSelection = Nothing
        ' When it succeeds, tryToFindMatch has already selected the matching card itself.
        If tryToFindMatch(firstSelection) = False Then
            'no match for first selection - so select a random one
            For Each c1 As Card In validLocations
                If Not haveSeen(c1) Then
                    secondSelection = c1
                    Exit For
                End If
            Next
            If secondSelection Is Nothing Then secondSelection = validLocations(m_randomizer.Next(0, validLocations.Length))
            secondSelection.selectCard()
        End If
        System.Threading.Thread.Sleep(1000) 'just to make the game slaw
    End Sub
    ''' <summary>
    ''' With probability equal to the level threshold, it looks up the other remembered instance of
    ''' first's ID, trying m_monitorSecond before m_monitorFirst and skipping first itself and any
    ''' card already showing. Example: at level 1 the threshold is 0.7, so a roll of 0.65 consults
    ''' memory and a roll of 0.75 returns False.
    ''' </summary>
    Protected Function tryToFindMatch(ByVal first As Card) As Boolean
        Dim rnd As Double = m_randomizer.NextDouble
        If rnd < getLevelThreshold() Then
            Dim val As Card = Nothing
            If m_monitorSecond.Contains(first.getData().ID) Then
                val = CType(m_monitorSecond(first.getData().ID), Card)
                If val IsNot first AndAlso Not val.cardSelected Then
                    val.selectCard()
                    Return True
                End If
            End If
            If m_monitorFirst.Contains(first.getData().ID) Then
                val = CType(m_monitorFirst(first.getData().ID), Card)
                If val IsNot first AndAlso Not val.cardSelected Then
                    val.selectCard()
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    Protected Function isHuman() As Boolean Implements IMemoryPlayer.isHuman
        Return False
    End Function
    ''' <summary>
    ''' Walks m_monitorFirst for a hidden card whose ID also appears in m_monitorSecond, meaning
    ''' both halves are known. Only the first such pair found is rolled for; a failed roll returns
    ''' Nothing rather than trying later pairs. Hashtable enumeration order is not fixed, so which
    ''' pair comes first can vary.
    ''' </summary>
    Protected Function recallOneWithAPair() As Card
        Dim enm As IDictionaryEnumerator = m_monitorFirst.GetEnumerator()
        While enm.MoveNext()
            If Not CType(enm.Value, Card).cardSelected AndAlso m_monitorSecond.Contains(enm.Key) AndAlso Not CType(enm.Value, Card).cardSelected Then
                Dim rand As Double = m_randomizer.NextDouble()
                If rand < getLevelThreshold() Then
                    Return CType(enm.Value, Card)
                Else
                    Return Nothing
                End If
            End If
        End While
        Return Nothing
    End Function
    ''' <summary>
    ''' Levels 0, 1 and 2 give 0.4, 0.7 and 1.0. At 1.0 memory is always used, because NextDouble is
    ''' below 1. Any other level returns the Double default 0, so memory is never used.
    ''' </summary>
    Protected Function getLevelThreshold() As Double
        Select Case m_level
            Case 2
                Return 1.0
            Case 1
                Return 0.7
            Case 0
                Return 0.4
        End Select
    End Function
    ''' <summary>
    ''' Reference search over the values of both tables.
    ''' </summary>
    Protected Function haveSeen(ByVal c As Card) As Boolean
        For Each c1 As Card In m_monitorFirst.Values
            If c1 Is c Then Return True
        Next
        For Each c1 As Card In m_monitorSecond.Values
            If c1 Is c Then Return True
        Next
		Return False
	End Function
End Class
