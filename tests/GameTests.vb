Imports System.IO

''' <summary>
''' The Memory program's jobs, through FMemoryMain's menus as a user takes them.
''' </summary>
Public Class GameTests
    <Fact> Public Sub startShowsTheWindowsWithTheirPictures()
        Assert.NotNull(New splash().BackgroundImage)
        ' PlaySound writes "sound: " and the file name to the console, so capturing the output
        ' while the window is built shows which startup sound was requested.
        Dim out As New StringWriter, was As TextWriter = Console.Out
        Console.SetOut(out)
        Using f As FMemoryMain = newMain()
            ' The console is restored before the asserts so that a failing assert does not leave
            ' it redirected.
            Console.SetOut(was)
            ' VB strings do not escape backslashes, so the expected path holds two literal
            ' backslashes.
            Assert.Contains("sound: sound\\matchitstartup3.wav", out.ToString())
            Assert.NotNull(f.Icon)
            For Each pb As PictureBox In {f.PictureBox5, f.PictureBox2, f.PictureBox1, f.PBName, f.PBDownBorder, f.PBTopBorder}
                Assert.NotNull(pb.Image)
            Next
            f.MemoryBoard1.init(deck(2), New gameOptions)
            Dim board As New Bitmap(f.MemoryBoard1.Width, f.MemoryBoard1.Height)
            ' DrawToBitmap renders the board together with its cards, so single pixels can be
            ' read.
            f.MemoryBoard1.DrawToBitmap(board, New Rectangle(0, 0, board.Width, board.Height))
            Dim c As Card = f.MemoryBoard1.cards(False)(0)
            ' the strip above the card is drawn, not the board's own colour
            Assert.NotEqual(f.MemoryBoard1.BackColor.ToArgb(), board.GetPixel(c.Left + 1, c.Top - 2).ToArgb())
            ' After the card is drawn, it holds an Image.
            c.DrawToBitmap(New Bitmap(c.Width, c.Height), New Rectangle(0, 0, c.Width, c.Height))
            Assert.NotNull(c.Image)
        End Using
        Using g As New gameBuilder.gameBuilder
            g.Show()
            Assert.NotNull(g.PictureBox1.Image)
            Assert.NotNull(g.Icon)
        End Using
    End Sub

    <Fact> Public Sub openDealsAValidDeckFaceDownAndRefusesAnInvalidOne()
        Using f As FMemoryMain = newMain()
            ' Eight pairs; the order is kept so the dealt order can be compared with it.
            Dim items As ArrayList = deck(8)
            Dim order As Object() = items.ToArray()
            Assert.Single(openDeck(f, items))
            Assert.Equal("test deck", f.LName.Text)
            Assert.Equal("for tests", f.LDescription.Text)
            Assert.Equal("Select 'Start Game' to begin a new game", f.LUserMsgs.Text)
            Dim dealt As Card() = f.MemoryBoard1.cards(False)
            Assert.Equal(16, dealt.Length)
            Assert.All(dealt, Sub(c) Assert.False(c.cardSelected))
            ' The dealt data differ in order from the file, which shows the deck is shuffled on
            ' opening.
            Assert.NotEqual(order, dealt.Select(Function(c) CObj(c.getData())).ToArray())

            Dim unpaired As ArrayList = deck(2)
            ' The fourth card was the second card with ID 1, so now IDs 1 and 7 each have a single
            ' card.
            unpaired(3) = New cardDataString(7, "alone")
            ' The error box comes after the file dialog, so it is the last form seen.
            Assert.Equal("Error: data not valid", message(openDeck(f, unpaired).Last()))
            ' Three cards cannot all be paired, so isValid rejects them.
            Assert.False(memoryBoard.isValid(deck(2).GetRange(0, 3)))
            ' a file that holds other things than cards is not made into them
            Assert.Equal("Error: data not valid", message(openDeck(f, New ArrayList From {New Hashtable, New Hashtable}).Last()))
            ' After two refused files, a valid one-pair deck still opens and replaces the board
            ' with 2 cards.
            Assert.Single(openDeck(f, deck(1)))
            Assert.Equal(2, f.MemoryBoard1.cards(False).Length)
        End Using
    End Sub

    <Fact> Public Sub startGameWithNoDeckAsksForOne()
        Using f As FMemoryMain = newMain()
            Dim seen As List(Of Form) = answering(Sub(d) d.Close(), Sub() f.MIHvsH.PerformClick())
            ' Starting with no deck shows only a message box and leaves the status line empty.
            Assert.StartsWith("Please load a card deck to play with.", message(seen.Single()))
            Assert.Equal("", f.LUserMsgs.Text)
        End Using
    End Sub

    <Fact> Public Sub humanVsHumanTakesTurnsScoresPairsAndCountsMistakes()
        Using f As FMemoryMain = newMain()
            openDeck(f, deck(2))
            f.MIHvsH.PerformClick()
            ' a card picked in a game that is then started again is forgotten
            pair(f, 0)(0).selectCard()
            f.MIHvsH.PerformClick()
            Assert.Equal("Player 1 Make your move...", f.LUserMsgs.Text)
            Dim a As Card() = pair(f, 0), b As Card() = pair(f, 1)
            a(0).selectCard()
            b(0).selectCard()
            ' A miss turns both cards back over and gives the turn to the other player.
            Assert.False(a(0).Checked OrElse b(0).Checked)
            Assert.Equal("Player 2 Make your move...", f.LUserMsgs.Text)
            ' No card had been seen before this miss, so it does not count as a mistake.
            Assert.Equal("0", f.LMistakes.Text)
            ' the mate of a(1) has been seen: a miss now is a mistake
            a(1).selectCard()
            b(1).selectCard()
            Assert.Equal("1", f.LMistakes.Text)
            a(0).selectCard()
            a(1).selectCard()
            ' Scores count cards, so one pair counts 2.
            Assert.Equal("2", f.LPlayer1Score.Text)
            Assert.False(a(0).Enabled OrElse a(1).Enabled)
            ' With the default options, finding a pair still passes the turn.
            Assert.Equal("Player 2 Make your move...", f.LUserMsgs.Text)
            Dim winner As String = takeLastPair(b)
            Assert.Equal("2", f.LPlayer2Score.Text)
            ' a tie goes to the lower-numbered player
            Assert.Equal("The winner is Player 1", winner)
        End Using
    End Sub

    <Fact> Public Sub solitaryPlaysTheWholeBoardShowingPicturesThenRevealsIt()
        Using f As FMemoryMain = newMain()
            Dim items As New ArrayList
            For i As Integer = 0 To 3
                ' Widths of 40 and 41 give the two pairs pictures that differ.
                items.Add(New cardDataPicture(i Mod 2, New Bitmap(40 + i Mod 2, 30)))
            Next
            openDeck(f, items)
            f.MISoliter.PerformClick()
            Dim a As Card() = pair(f, 0), b As Card() = pair(f, 1)
            a(0).selectCard()
            ' The panel shows the very image object held by the card's data, not a copy.
            Assert.Same(CType(a(0).getData(), cardDataPicture).image, f.PBSelectedCard.Image)
            a(1).selectCard()
            Assert.Equal("Player 1 Make your move...", f.LUserMsgs.Text)
            Assert.Equal("The winner is Player 1", takeLastPair(b))
            ' 4 means both pairs were taken by the one player.
            Assert.Equal("4", f.LPlayer1Score.Text)
            Assert.Equal("Game Over, click on any card to see picture...", f.LUserMsgs.Text)
            ' At game over every card is face up and enabled again, so clicking one shows its
            ' picture.
            Assert.All(f.MemoryBoard1.cards(False), Sub(c) Assert.True(c.revealed AndAlso c.Enabled))
            a(0).selectCard()
            Assert.Same(CType(a(0).getData(), cardDataPicture).image, f.PBSelectedCard.Image)
        End Using
    End Sub

    <Fact> Public Sub impossibleComputerTakesThePairItKnows()
        Using f As FMemoryMain = newMain()
            openDeck(f, deck(2))
            f.MIImpossible.PerformClick()
            Dim a As Card() = pair(f, 0), b As Card() = pair(f, 1)
            ' the human's miss shows the computer one card of each pair; its turn follows at once
            a(0).selectCard()
            b(0).selectCard()
            ' 2 is one pair, which the computer took in the turn that followed at once.
            Assert.Equal("2", f.LPlayer2Score.Text)
            Assert.Equal(2, f.MemoryBoard1.cards(True).Length)
            Assert.Equal("Player 1 Make your move...", f.LUserMsgs.Text)
        End Using
    End Sub

    <Fact> Public Sub winnersTurnIsSavedByOptionsAndKeepsTheTurn()
        Using f As FMemoryMain = newMain()
            Dim choose As Action(Of Form, Button) = Sub(d, b)
                                                        CType(d, FOptions).RBWinnersTurn.Checked = True
                                                        b.PerformClick()
                                                    End Sub
            answering(Sub(d) choose(d, CType(d, FOptions).BCancel), Sub() f.MIOptions.PerformClick())
            ' Cancel writes nothing; the relative path is resolved in the working folder that
            ' newMain created.
            Assert.False(File.Exists("gameoptions.txt"))
            answering(Sub(d) choose(d, CType(d, FOptions).BOK), Sub() f.MIOptions.PerformClick())
        End Using
        ' This window is not made through newMain, so the working folder stays the same and the
        ' options saved by OK are read at start.
        Using f As New FMemoryMain
            f.Show()
            openDeck(f, deck(2))
            f.MIHvsH.PerformClick()
            Dim a As Card() = pair(f, 0), b As Card() = pair(f, 1)
            a(0).selectCard()
            b(0).selectCard()
            a(0).selectCard()
            a(1).selectCard()
            ' With winner's turn set, Player 2 keeps the turn after finding a pair.
            Assert.Equal("Player 2 Make your move...", f.LUserMsgs.Text)
            ' Player 2 takes both pairs and wins 4 to 0.
            Assert.Equal("The winner is Player 2", takeLastPair(b))
        End Using
    End Sub

    <Fact> Public Sub aboutOpensAndClosesWithOKAndExitEnds()
        Using f As FMemoryMain = newMain()
            Dim seen As List(Of Form) = answering(Sub(d) CType(d, FAbout).BOK.PerformClick(), Sub() f.MIAbout.PerformClick())
            Assert.Equal("About", seen.Single().Text)
            ' OK closes the dialog through its DialogResult, so afterwards it is no longer
            ' visible.
            Assert.False(seen.Single().Visible)
            f.MIExit.PerformClick()
            ' Exit hides the main window.
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact> Public Sub anUnregisteredCopyRefusesAWrongPasswordAndTheGameBuilder()
        Using f As FMemoryMain = newMain()
            Dim text As String = Nothing
            Dim seen As List(Of Form) = answering(Sub(d)
                                                      If TypeOf d Is FRegister Then
                                                          text = CType(d, FRegister).RTBMsg.Text
                                                          CType(d, FRegister).TBPassword.Text = "not the password"
                                                          CType(d, FRegister).BOK.PerformClick()
                                                      Else
                                                          d.Close()
                                                          ' The register form stays open behind the error box,
                                                          ' so it is closed here as well to end its modal
                                                          ' loop.
                                                          Application.OpenForms.OfType(Of FRegister).Single().Close()
                                                      End If
                                                  End Sub, Sub() f.MIRegister.PerformClick())
            Assert.StartsWith("This version is unregistered.", text)
            Assert.Equal("Password is not correct!", message(seen(1)))
            Dim rm As New RegistrationMng
            Assert.False(rm.register("not the password either"))
            ' isRegistered returns non-empty text while the copy is unregistered.
            Assert.NotEqual("", rm.isRegistered)
            ' A failed registration writes no licence file.
            Assert.False(File.Exists("memoLicense.xml"))

            seen = answering(Sub(d) d.Close(), Sub() f.MIBuildCardDeck.PerformClick())
            ' An unregistered copy answers Build Card Deck with a message box instead of the
            ' builder.
            Assert.StartsWith("This feature enables you", message(seen.Single()))
        End Using
    End Sub
End Class
