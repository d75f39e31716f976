' A checkbox styled as a button acts as one memory card, showing a question-mark image while
' hidden and its face (a picture thumbnail or a text string) once it is checked or revealed. The
' constructor records the card type before setProperties runs, because setProperties reads it to
' decide whether to build the thumbnail. OnPaint chooses face or back on every repaint. OnClick
' ignores clicks on a card that is already showing unless m_unlocked is set, and selectCard sends
' programmatic picks through that same gate.
Imports sydevik.memoryLib

Public Class Card : Inherits System.Windows.Forms.CheckBox

	Protected m_data As cardData
	Protected m_faceImg As System.Drawing.Image
	Protected m_revealed As Boolean
	Protected m_cardType As cardData.e_cardType
	''' <summary>
	''' Public so the board can set it when the game ends and every card is revealed, letting shown
	''' cards be clicked again.
	''' </summary>
	Public m_unlocked As Boolean = False
	Protected m_qmark As System.Drawing.Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memoquestion.gif"))
	Public Sub New(ByVal data As cardData, ByVal width As Integer, ByVal height As Integer)
		' Must come before setProperties, which reads m_cardType to decide whether to make a
		' thumbnail.
		m_cardType = data.cardType
		setProperties(data, width, height)
		m_revealed = False
		m_unlocked = False
	End Sub
	Protected Sub setProperties(ByVal data As cardData, ByVal width As Integer, ByVal height As Integer)
		Me.Size = New Size(width, height)
		Me.Appearance = System.Windows.Forms.Appearance.Button 'must be to se back color
		Me.BackColor = Color.Silver
		Me.ForeColor = Color.White
		Me.Font = New Font("Miriam", 14.25!, FontStyle.Bold)
		Me.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		m_data = data
		' The face is a thumbnail scaled once to the card's size at construction. A picture card
		' with no image gets no face and shows "N/A" when painted.
		If m_cardType = cardData.e_cardType.imgCard AndAlso CType(m_data, cardDataPicture).image IsNot Nothing Then
			Dim aborting As New System.Drawing.Image.GetThumbnailImageAbort(AddressOf makeTB)
			m_faceImg = CType(m_data, cardDataPicture).image.GetThumbnailImage(Me.Width, Me.Height, aborting, System.IntPtr.Zero)
		End If
	End Sub
	''' <summary>
	''' Abort callback that GetThumbnailImage requires; returning False never aborts.
	''' </summary>
	Protected Function makeTB() As Boolean
		Return False
	End Function
	Public Function getData() As cardData
		Return m_data
	End Function
	Public Property revealed() As Boolean
		Get
			Return m_revealed
		End Get
		Set(ByVal Value As Boolean)
			m_revealed = Value
		End Set
	End Property
	''' <summary>
	''' Text, Image and BackgroundImage are set before the base paint so it draws the current state.
	''' Checked covers a card turned in the current turn, and revealed covers the end-of-game
	''' reveal.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
		If Me.Checked OrElse m_revealed Then
			Me.Image = Nothing
			If m_cardType = cardData.e_cardType.imgCard AndAlso m_faceImg IsNot Nothing Then
				Me.BackgroundImage = m_faceImg
			ElseIf m_cardType = cardData.e_cardType.stringCard Then
				Me.Text = CType(m_data, cardDataString).str()
			Else
				Me.Text = "N/A"
				Me.BackgroundImage = Nothing
			End If
		Else
			Me.Text = ""
			Me.BackgroundImage = Nothing
			Me.Image = m_qmark
		End If
		MyBase.OnPaint(pevent)
	End Sub
	Private Sub OnFrameChanged(ByVal o As Object, ByVal e As EventArgs)
	End Sub
	Protected Overrides Sub OnClick(ByVal e As EventArgs)
		' Skipping the base click keeps Checked unchanged and raises no Click, so a shown card
		' can't be picked twice in one turn or re-picked after it is solved.
		If cardSelected = False OrElse m_unlocked Then MyBase.OnClick(e)
	End Sub
	Public Sub selectCard()
		OnClick(New EventArgs())
	End Sub
	Public ReadOnly Property cardSelected() As Boolean
		Get
			' True when the card is checked or revealed.
			If Checked = False AndAlso m_revealed = False Then Return False
            Return True
        End Get
    End Property
End Class
