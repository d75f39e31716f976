Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports sydevik.memoryLib

Public Class FMemoryMain
    ''' <summary>
    ''' Attached to MemoryBoard1 by join on load and reset at each game start; its
    ''' mistakesObservedUpdated event is what fills the mistakes label.
    ''' </summary>
    Protected m_AIStats As New memoryAI
    ''' <summary>
    ''' The one computer opponent, kept for the form's life; each human-versus-computer game resets
    ''' it, sets its level and adds it to the board again.
    ''' </summary>
    Protected m_AIPlayer As New memoryAI
    ''' <summary>
    ''' Loaded from gameoptions.txt on load, or default options when that file is absent or
    ''' unreadable; handed to the board when a deck is opened and to the options dialog.
    ''' </summary>
    Protected m_options As gameOptions
    ''' <summary>
    ''' Shown beside whoever's turn it is; solitaire sets it to Nothing, so no indicator appears
    ''' there.
    ''' </summary>
    Protected m_turnIndicator As Image
    Protected m_registrationMng As New RegistrationMng

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Function makeTB() As Boolean

    End Function

    Private Sub MIOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIOpen.Click
        ' Only the first time the dialog opens does it start in the decks folder under the current
        ' directory; later opens start where the last chosen file was.
        If OpenFileDialog.InitialDirectory = "" Then
            OpenFileDialog.InitialDirectory = System.Environment.CurrentDirectory + "\decks"
        End If
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' OK button was pressed. 
            OpenFileDialog.InitialDirectory = Path.GetDirectoryName(OpenFileDialog.FileName)

            Dim deckStream As Stream = OpenFileDialog.OpenFile()
            Dim formatter As New BinaryFormatter
            ' The binder is given to the formatter before Deserialize, so it takes part in
            ' resolving the types read from the stream.
            formatter.Binder = New deckBinder
            Dim deck As cardDataCollection = Nothing
            Try
                deck = CType(formatter.Deserialize(deckStream), cardDataCollection)
            Catch ex As Exception
                ' a file that is not a deck, or holds other types than a deck's, is not valid data
            Finally
                ' The stream is closed in Finally so a bad file does not leave it open.
                deckStream.Close()
            End Try

            ' A deck is loaded only if it deserialized and the board accepts its items; a failed
            ' cast or exception leaves deck as Nothing and gives the error box.
            If deck IsNot Nothing AndAlso sydevik.memory.memoryBoard.isValid(deck.items) Then
                MemoryBoard1.init(deck.items, m_options)
                LName.Text = deck.name
                LDescription.Text = deck.description
            Else
                MsgBox("Error: data not valid", MsgBoxStyle.Critical)
            End If
            ' This prompt is set after the dialog's OK whether or not the deck was accepted.
            LUserMsgs.Text = "Select 'Start Game' to begin a new game"
        End If

    End Sub

    Private Sub FMemoryMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Board events are wired before the AI objects attach, so the form gets card, turn and
        ' score events from the first game on.
        AddHandler MemoryBoard1.cardSelected, AddressOf cardSelected
        AddHandler MemoryBoard1.turnNotification, AddressOf turnNotification
        AddHandler MemoryBoard1.scoreUpdated, AddressOf scoreUpdated
        AddHandler m_AIStats.mistakesObservedUpdated, AddressOf mistakesUpdated
        m_AIStats.join(MemoryBoard1)
        m_AIPlayer.setBoard(MemoryBoard1)
        ' The options file is looked up by a bare name, so it is read from the current directory,
        ' the same place the options dialog saves it.
        If File.Exists("gameoptions.txt") Then
            Dim fs As Stream = File.Open("gameoptions.txt", FileMode.Open)
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(gameOptions))
            Try
                m_options = CType(xs.Deserialize(fs), gameOptions)
            Catch ex As InvalidOperationException
                ' a damaged options file gives the default options
                m_options = New gameOptions
            Finally
                fs.Close()
            End Try
        Else
            m_options = New gameOptions
        End If
        bSound.sound.PlaySound("sound\\matchitstartup3.wav", False, False)
    End Sub

    Protected Sub turnNotification(ByVal turnOf As String)
        ' "game over" is a fixed value from the board; any other value is a player name and gets
        ' the "Make your move" text.
        If turnOf = "game over" Then
            LUserMsgs.Text = "Game Over, click on any card to see picture..."
        Else
            LUserMsgs.Text = turnOf + " Make your move..."
            If turnOf = "Player 1" Then
                PMPlayer1Turn.Image = m_turnIndicator
                PMPlayer2Turn.Image = Nothing
            Else
                PMPlayer2Turn.Image = m_turnIndicator
                PMPlayer2Turn.Update()
                PMPlayer1Turn.Image = Nothing
                PMPlayer1Turn.Update()
            End If
        End If
        LUserMsgs.Refresh()
    End Sub
    Protected Sub scoreUpdated(ByVal playerNum As Integer, ByVal playerName As String, ByVal score As Integer)
        Dim lblScore As Label
        Dim pb As PictureBox
        ' Player number 0 maps to the first player's picture and score label, 1 to the second's.
        Select Case playerNum
            Case 0
                lblScore = LPlayer1Score
                pb = PBPlayer1
            Case 1
                lblScore = LPlayer2Score
                pb = PBPlayer2
        End Select
        setPlayerName(pb, playerName)
        lblScore.Text = score.ToString
        pb.Update()
        lblScore.Update()
    End Sub

    Protected Sub setPlayerName(ByVal pb As PictureBox, ByVal name As String)
        If CType(pb.Tag, String) <> name Then
            ' The computer's name is tested first, so it wins if it ever equals "Player 1" or
            ' "Player 2".
            Select Case name
                Case m_AIPlayer.name
                    ' Static locals load each embedded picture once on first use and share that
                    ' Image in all later calls.
                    Static pComputer As Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memocomputa.gif"))
                    pb.Image = pComputer
                Case "Player 1"
                    Static pPlayer1 As Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memoplay1.gif"))
                    pb.Image = pPlayer1
                Case "Player 2"
                    Static pPlayer2 As Image = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memoplay2.gif"))
                    pb.Image = pPlayer2
            End Select
        End If
    End Sub
    Protected Sub mistakesUpdated(ByVal mistakes As Integer)
        LMistakes.Text = mistakes.ToString
    End Sub
    Protected Sub cardSelected(ByVal c As Card, ByVal cardNumber As Integer)
        Dim cd As cardData = c.getData()
        ' Only picture cards have an image; the cast to cardDataPicture rests on this type check.
        If cd.cardType = cardData.e_cardType.imgCard Then
            PBSelectedCard.Image = DirectCast(cd, cardDataPicture).image
            ' The bottom border is moved to the card's lower edge, and both borders are sized to
            ' its width, so they frame the card whatever its size.
            PBDownBorder.Location = New Point(PBDownBorder.Location.X, PBSelectedCard.Bottom)
            PBDownBorder.Width = PBSelectedCard.Width
            PBTopBorder.Width = PBSelectedCard.Width
            PBSelectedCard.Update()
            PBDownBorder.Update()
            PBTopBorder.Update()
        Else
            PBSelectedCard.Image = Nothing
            PBSelectedCard.Text = "NO PIC"
        End If
    End Sub
    Private Sub MIExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIExit.Click
        Application.Exit()
    End Sub

    Private Sub MIAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIAbout.Click
        Dim f As New FAbout
        f.ShowDialog()
    End Sub
    '*************************************Let the Play begin**********************************************
    Protected Function canStartGame() As Boolean
        ' With no cards this shows the hint and reaches End Function, which returns the default
        ' False, so callers start nothing.
        If MemoryBoard1.hasCards Then
            Return True
        Else
            MsgBox("Please load a card deck to play with." & vbCrLf & "Go to File->Open and select the .mem file to load.", MsgBoxStyle.Information)
        End If
    End Function

    Private Sub MIHvsH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIHvsH.Click
        If canStartGame() Then
            ' Each mode picks its own turn picture before the board is reset; the
            ' human-versus-human coin is animated.
            m_turnIndicator = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memocoin_anim.gif"))
            ' Order per mode: clear the score area and computer state, reset board and statistics,
            ' add players in turn order, then start.
            newGame()
            MemoryBoard1.reset()
            m_AIStats.reset()
            MemoryBoard1.addPlayer(New HumanPlayer("Player 1"))
            MemoryBoard1.addPlayer(New HumanPlayer("Player 2"))
            MemoryBoard1.startGame()
        End If
    End Sub

    Private Sub MISoliter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MISoliter.Click
        If canStartGame() Then
            m_turnIndicator = Nothing
            newGame()
            MemoryBoard1.reset()
            m_AIStats.reset()
            MemoryBoard1.addPlayer(New HumanPlayer("Player 1"))
            MemoryBoard1.startGame()
        End If
    End Sub
    Protected Sub humanVsComputerPlay(ByVal computerLevel As Int32)
        If canStartGame() Then
            m_turnIndicator = New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("sydevik.memocoin.gif"))
            newGame()
            MemoryBoard1.reset()
            m_AIStats.reset()
            ' Levels 0, 1 and 2 come from the Easy, Hard and Impossible menu items.
            m_AIPlayer.setLevel(computerLevel)
            MemoryBoard1.addPlayer(New HumanPlayer("Player 1"))
            ' The same m_AIPlayer object joins every computer game, which is why newGame resets it
            ' first.
            MemoryBoard1.addPlayer(m_AIPlayer)
            MemoryBoard1.startGame()
        End If
    End Sub

    Private Sub MIEasy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIEasy.Click
        humanVsComputerPlay(0)
    End Sub

    Private Sub MIHard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIHard.Click
        humanVsComputerPlay(1)
    End Sub

    Private Sub MIImpossible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIImpossible.Click
        humanVsComputerPlay(2)
    End Sub
    Protected Sub newGame()
        ' Clearing the images and scores means the next scoreUpdated call redraws each player's
        ' picture and score.
        PBPlayer1.Image = Nothing
        LPlayer1Score.Text = ""
        PBPlayer2.Image = Nothing
        LPlayer2Score.Text = ""
        m_AIPlayer.reset()
    End Sub

    Private Sub MIOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIOptions.Click
        Dim f As New FOptions
        f.init(m_options)
        ' m_options is written as it stands once the dialog closes with OK; FileMode.Create
        ' replaces any earlier file.
        If f.ShowDialog() = DialogResult.OK Then
            Dim fs As Stream = File.Open("gameoptions.txt", FileMode.Create)
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(gameOptions))
            xs.Serialize(fs, m_options)
            fs.Close()
        End If
    End Sub

    Private Sub MIBuildCardDeck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIBuildCardDeck.Click
        ' The deck builder opens in only one branch of the registration check; the other branch
        ' explains the feature instead.
        If m_registrationMng.isRegistered = "" Then
            Dim f As New gameBuilder.gameBuilder
            f.ShowDialog(Me)
        Else
            Dim msg As String = "This feature enables you to make your own deck of cards (mem files) using any set of pictures you have on your computer." & vbCrLf & "to enable this feature, please register your copy at http://www.cardgames.example/memory/"
            MsgBox(msg, MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub MIRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIRegister.Click
        Dim f As New FRegister
        f.init(m_registrationMng)
        f.ShowDialog(Me)
    End Sub

    Private Sub MIDLCards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIDLCards.Click
        ' The site opens through the system's default handler for web addresses.
        System.Diagnostics.Process.Start("http://www.cardgames.example/memory/cardDecks.html")
    End Sub
End Class
