Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports sydevik.gameBuilder

''' <summary>
''' The Game Builder dialog and the gameBuilderPanel control: building, editing and saving a deck.
''' </summary>
Public Class BuilderTests
    ''' <summary>
    ''' Writes a blank bitmap of the given size to a new temporary .bmp file and returns the path,
    ''' so the builder loads pictures whose sizes are known.
    ''' </summary>
    Function picture(ByVal width As Integer, ByVal height As Integer) As String
        Dim file As String = tempFile(".bmp")
        Call New Bitmap(width, height).Save(file, Imaging.ImageFormat.Bmp)
        Return file
    End Function

    ''' <summary>
    ''' The entries come in the panel's control order, and the tests read each pair as two
    ''' consecutive entries that show the same value.
    ''' </summary>
    Function entries(ByVal items As Panel) As dataEntry()
        Return items.Controls.OfType(Of dataEntry)().ToArray()
    End Function

    ''' <summary>
    ''' Clicks the button whose Tag equals the pair index; CInt on each Tag means every Button in
    ''' the panel must carry a numeric Tag.
    ''' </summary>
    Sub deletePair(ByVal items As Panel, ByVal index As Integer)
        items.Controls.OfType(Of Button)().First(Function(b) CInt(b.Tag) = index).PerformClick()
    End Sub

    <Fact> Public Sub gameBuilderSavesADeckThatFileOpenPlays()
        Dim wide As String = picture(672, 336), tall As String = picture(200, 672), small As String = picture(100, 50)
        Dim deckFile As String = tempFile(".mem")
        Using g As New gameBuilder.gameBuilder
            g.Show()
            g.BAdd1.PerformClick()
            g.BAdd1.PerformClick()
            ' Each BAdd1 click adds one pair: two entries with the same value, counted from 0.
            Assert.Equal({"0", "0", "1", "1"}, entries(g.PItems).Select(Function(e) e.TBValue.Text))
            Dim kept As dataEntry = entries(g.PItems)(2)
            ' Deleting pair 0 renumbers what is left: the entry that was third moves to the front,
            ' and its value drops from 1 to 0.
            deletePair(g.PItems, 0)
            Assert.Same(kept, entries(g.PItems)(0))
            Assert.Equal({"0", "0"}, entries(g.PItems).Select(Function(e) e.TBValue.Text))

            ' Three quoted paths in the name box pick several files at once, and each picture
            ' becomes one pair after the two entries already there.
            answering(Sub(d) chooseFile(d, """" & wide & """ """ & tall & """ """ & small & """"), Sub() g.BAddMultiPics.PerformClick())
            Dim cards As dataEntry() = entries(g.PItems)
            Assert.Equal({"0", "0", "1", "1", "2", "2"}, cards.Select(Function(e) e.TBValue.Text))
            ' Pictures are scaled to fit 336 on each side: 672x336 halves to 336x168, and 200x672
            ' halves to 100x336, while 100x50 already fits and keeps its size.
            Assert.Equal(New Size(336, 168), cards(1).PBImgRep.Image.Size)
            Assert.Equal(New Size(100, 336), cards(2).PBImgRep.Image.Size)
            Assert.Equal(New Size(100, 50), cards(5).PBImgRep.Image.Size)

            g.BAdd1.PerformClick()
            ' The seventh and eighth entries are the pair that was just added.
            Dim sun As dataEntry() = entries(g.PItems).Skip(6).ToArray()
            ' a card's picture box loads one picture, and its X clears it
            answering(Sub(d) chooseFile(d, small), Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sun(0).PBImgRep, {EventArgs.Empty}))
            Assert.NotNull(sun(0).PBImgRep.Image)
            sun(0).BDelImgRep.PerformClick()
            Assert.Null(sun(0).PBImgRep.Image)
            ' The opened deck deals both cards as "sun", so the spaces around the first text do
            ' not keep the two cards from being a pair.
            sun(0).TBStringRep.Text = " sun "
            sun(1).TBStringRep.Text = "sun"
            g.TBName.Text = "built"
            g.TBDescription.Text = "by the builder"
            answering(Sub(d) chooseFile(d, deckFile), Sub() g.BSave.PerformClick())
        End Using
        Using f As FMemoryMain = newMain()
            ' Only the file dialog opens; an error box would have made a second form.
            Assert.Single(openFile(f, deckFile))
            Assert.Equal("built", f.LName.Text)
            Assert.Equal("by the builder", f.LDescription.Text)
            Dim dealt As cardData() = f.MemoryBoard1.cards(False).Select(Function(c) c.getData()).ToArray()
            ' The three picture pairs give six picture cards, and the sun pair, whose picture was
            ' cleared, is dealt as text.
            Assert.Equal(6, dealt.OfType(Of cardDataPicture).Count())
            Assert.Equal({"sun", "sun"}, dealt.OfType(Of cardDataString).Select(Function(c) c.str()))
        End Using
    End Sub

    <Fact> Public Sub gameBuilderPanelKeepsItsColumnsPairedAndSavesAValidDeck()
        Dim deckFile As String = tempFile(".mem")
        Using host As New Form, p As New gameBuilderPanel
            host.Controls.Add(p)
            host.Show()
            For i As Integer = 1 To 3
                p.BAdd1.PerformClick()
            Next
            ' Three pairs less pair 1 leaves two pairs, renumbered 0 and 1.
            deletePair(p.PItems, 1)
            Dim cards As dataEntry() = entries(p.PItems)
            Assert.Equal({"0", "0", "1", "1"}, cards.Select(Function(e) e.TBValue.Text))
            For i As Integer = 0 To 1
                ' Pair i is on row i, with its top at 5 plus i card heights; the first card starts
                ' at x 31 and the second 10 pixels past its right edge (31 + width + 10).
                Assert.Equal(New Point(31, cards(0).Height * i + 5), cards(2 * i).Location)
                Assert.Equal(New Point(41 + cards(0).Width, cards(0).Height * i + 5), cards(2 * i + 1).Location)
            Next
            ' uploadPicture loads the file directly, with no dialog to answer.
            cards(0).uploadPicture(picture(20, 10))
            cards(1).uploadPicture(picture(20, 10))
            cards(2).TBStringRep.Text = "moon"
            cards(3).TBStringRep.Text = "moon"
            answering(Sub(d) chooseFile(d, deckFile), Sub() p.saveCardDeck())
        End Using
        Dim deck As cardDataCollection
        Using s As Stream = File.OpenRead(deckFile)
            ' The saved file is read back as a plain cardDataCollection, so the test checks the
            ' file itself and not what File > Open does with it.
            deck = CType(New BinaryFormatter().Deserialize(s), cardDataCollection)
        End Using
        Assert.True(memoryBoard.isValid(deck.items))
        Assert.Equal(2, deck.items.OfType(Of cardDataPicture).Count())
        Assert.Equal(2, deck.items.OfType(Of cardDataString).Count())
    End Sub
End Class
