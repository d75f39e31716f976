Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
' a reusable User control that can be integraded into other software
' to provide memory game building functionality.
'
'
Partial Public Class gameBuilderPanel

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#Region "card deck building"

    ' --------------- main ui events ---------------
    Private Sub BAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd1.Click
        Me.addPair()
    End Sub
    '  protected functions
    ' 
    Protected Sub addPair()
        Dim tmp1 As New dataEntry
        Dim tmp2 As New dataEntry

        Me.m_items1.Add(tmp1)
        Me.m_items2.Add(tmp2)
        Me.resetItems()

    End Sub
    ' when the number of cards change, this function should
    ' be called
    Protected Sub clearAllItems()
        Me.m_items1.Clear()
        Me.m_items2.Clear()
    End Sub
    ' ======================================================
    ' compute and resets the locations of the items in the
    ' UI.  It also reset the parameters of the deletion button.
    '
    Protected Sub resetItems()
        Dim b As Button ' delete card button

        Dim old(Me.PItems.Controls.Count - 1) As Control
        Me.PItems.Controls.CopyTo(old, 0)
        Me.PItems.Controls.Clear()
        ' the old delete buttons, and cards no longer in the lists, are done with
        For Each ctrl As Control In old
            If Not Me.m_items1.Contains(ctrl) AndAlso Not Me.m_items2.Contains(ctrl) Then ctrl.Dispose()
        Next
        ' add the new things
        ' this list should be the same lenght
        Dim n As Integer
        For n = 0 To Me.m_items1.Count - 1
            Dim tmp1, tmp2 As dataEntry
            tmp1 = CType(m_items1(n), dataEntry)
            tmp2 = CType(m_items2(n), dataEntry)
            ' make sure that the values correspond
            tmp1.TBValue.Text = CStr(n)
            ' Both cards of row n get the value n, so pairs are renumbered after every deletion
            ' and a pair always shares one value.
            tmp2.TBValue.Text = CStr(n)
            ' put tmp1 at the right location
            tmp1.Location = Me.computeLocation(tmp1, n, 0)
            ' put tmp2 at the right location
            tmp2.Location = Me.computeLocation(tmp2, n, 1)

            Me.PItems.Controls.Add(tmp1)
            Me.PItems.Controls.Add(tmp2)
            ' add a destroy button beside the card.
            b = New Button
            ' The tag matches the list index only because the whole panel is rebuilt after each
            ' add or delete.
            b.Tag = n ' set the tag, so we can find out which index we are
            ' talking about
            b.Text = "X"
            b.Height = 30
            b.Width = 30
            b.Location = Me.computeLocation(b, tmp1, n)
            Me.PItems.Controls.Add(b)
            ' allow this button to possible delete its cards.
            AddHandler b.Click, AddressOf Me.delCard_Click
        Next
    End Sub
    Private Sub delCard_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim b As Button
        ' find the parent button
        b = CType(sender, Button)
        Dim ind As Integer
        ind = CType(b.Tag, Integer)

        ' The controls are taken from the panel before RemoveAt, while ind still points at this
        ' pair.
        Me.PItems.Controls.Remove(CType(Me.m_items1(ind), dataEntry))
        Me.PItems.Controls.Remove(CType(Me.m_items2(ind), dataEntry))
        CType(Me.m_items1(ind), dataEntry).Dispose()
        CType(Me.m_items2(ind), dataEntry).Dispose()
        m_items1.RemoveAt(ind)
        m_items2.RemoveAt(ind)

        Me.PItems.Controls.Remove(b)
        b.Dispose()
        ' The rebuild shifts every later pair up one row and re-tags the buttons, so the next
        ' click finds the right index.
        Me.resetItems()

    End Sub
    '  return the proper location of a card
    Protected Function computeLocation(ByVal c As dataEntry, ByVal i As Integer, ByVal clm As Integer) As Point
        ' Column 0 starts at x 31, and column 1 at 31 + 10 + width, for example 141 for a width of
        ' 100; with a height of 40, row 2 sits at y 85.
        Return New Point(31 + 10 * clm + c.Width * clm, c.Height * i + 5)
    End Function
    Protected Function computeLocation(ByVal b As Button, ByVal cv As dataEntry, ByVal i As Integer) As Point
        ' The delete button sits at x 1, in the 31 pixel margin left of column 0, on the same row
        ' as its pair.
        Return New Point(1, cv.Height * i + 5)
    End Function

    ' ------------------- get deck infos and save in file --------------------------
    '
    '
    ' save the deck as shown
    ' this functions shows a dialog to save the card.
    Public Sub saveCardDeck()
        If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim s As Stream
            s = Me.SaveFileDialog1.OpenFile()
            If s Is Nothing = False Then

                ' save the panel informations.
                Dim itemList As New ArrayList


                ' for each card, put its representing data and add this
                ' tuple to the deck
                Dim tmp As dataEntry
                ' All first cards are written before all second cards, so with n pairs, pair i is
                ' at items i and n + i.
                For Each tmp In Me.m_items1
                    ' if this has no image representation
                    If tmp.PBImgRep.Image Is Nothing Then
                        '  add this as a string based card
                        itemList.Add( _
                            New memoryLib.cardDataString( _
                            CType(tmp.TBValue.Text, Integer), _
                            tmp.TBStringRep.Text.Trim()))
                    Else
                        itemList.Add( _
                            New memoryLib.cardDataPicture( _
                            CType(tmp.TBValue.Text, Integer), _
                            tmp.PBImgRep.Image))
                    End If
                Next
                For Each tmp In Me.m_items2
                    ' if this has no image representation
                    If tmp.PBImgRep.Image Is Nothing Then
                        '  add this as a string based card
                        itemList.Add( _
                            New memoryLib.cardDataString( _
                            CType(tmp.TBValue.Text, Integer), _
                            tmp.TBStringRep.Text.Trim()))
                    Else
                        itemList.Add( _
                            New memoryLib.cardDataPicture( _
                            CType(tmp.TBValue.Text, Integer), _
                            tmp.PBImgRep.Image))
                    End If
                Next

                Dim deck As New memoryLib.cardDataCollection

                deck.name = Me.TBName.Text
                deck.description = Me.TBDescription.Text
                deck.items = itemList


                ' at this point the deck contains all needed info
                ' serialize the deck!
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Try
                    formatter.Serialize(s, deck)
                Finally
                    s.Close()
                End Try
            End If
        End If
    End Sub


#End Region


    ' open many pictures (the picture creator should not
    ' have to open pictures one by one)
    Private Sub BAddMultiPics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAddMultiPics.Click
        ' Cancelling leaves the current deck as it is.
        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            ' make sure there are no other items
            Me.clearAllItems()

            ' Each picked file becomes one pair, with the picture loaded into both cards.
            For Each s As String In Me.OpenFileDialog1.FileNames
                ' add this pictures
                Dim tmp1, tmp2 As New dataEntry
                tmp1.uploadPicture(s)
                tmp2.uploadPicture(s)

                m_items1.Add(tmp1)
                m_items2.Add(tmp2)


            Next
            Me.resetItems()
        End If
    End Sub

    ''' <summary>
    ''' These lists run in parallel and keep the same length; index i in both is one pair.
    ''' </summary>
    Protected m_items1 As New ArrayList
    Protected m_items2 As New ArrayList ' the actual items being 
    ' showed. funny isn't it.
End Class
