Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization

Public Class gameBuilder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'This object will store all of the items that we eventually display.
    Protected m_items1 As ArrayList = New ArrayList()
    'This object will store all of the items that we eventually display.
    Protected m_items2 As ArrayList = New ArrayList()

    Private Sub BAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd1.Click
        addPair()
    End Sub

    ' this function adds a pair of data cards
    Protected Sub addPair()
        Dim dc1 As dataEntry = New dataEntry()
        Dim dc2 As dataEntry = New dataEntry()
        Me.m_items1.Add(dc1)
        Me.m_items2.Add(dc2)
        Me.resetItems()
    End Sub

    ' this function removes all data cards
    Protected Sub clearAllItems()
        Me.m_items1.Clear()
        Me.m_items2.Clear()
    End Sub

    ' this function removes all data cards on view and reloads them based on the data
    Protected Sub resetItems()
        Dim dc1 As dataEntry
        Dim dc2 As dataEntry

        ' first we clear the panel.  Yes, we should (very carefully) be able
        ' to only update the items being removed, but this is enough for now.
        Dim old(Me.PItems.Controls.Count - 1) As Control
        Me.PItems.Controls.CopyTo(old, 0)
        Me.PItems.Controls.Clear()
        ' the old delete buttons, and cards no longer in the lists, are done with
        For Each ctrl As Control In old
            If Not Me.m_items1.Contains(ctrl) AndAlso Not Me.m_items2.Contains(ctrl) Then ctrl.Dispose()
        Next

        ' iterate through every element that we want to show.
        Dim i As Integer
        ' m_items1 and m_items2 are parallel: index i in each holds the two cards of pair i, so
        ' both lists must always grow and shrink together.
        For i = 0 To Me.m_items1.Count - 1
            ' get this element
            dc1 = CType(Me.m_items1.Item(i), dataEntry)
            dc2 = CType(Me.m_items2.Item(i), dataEntry)
            ' update whatever should be updated
            dc1.TBValue.Text = CType(i, String)
            ' Both cards of a pair get the same number, renumbered 0 to Count-1 on every rebuild;
            ' that number is what the saved deck uses to match the pair.
            dc2.TBValue.Text = CType(i, String)
            ' set the location accordingly 
            dc1.Location = computeLocation(dc1, i, 0)
            dc2.Location = computeLocation(dc2, i, 1)
            ' now put the item on the screen
            Me.PItems.Controls.Add(dc1)
            Me.PItems.Controls.Add(dc2)

            ' Create a new control for this item (a cute little
            ' delete button)
            Dim btn As Button = New Button()

            ' Attach an ID so that we know which button click is which.
            btn.Tag = i

            ' Cosmetic items
            btn.Text = "X"
            btn.Height = 30
            btn.Width = 30
            btn.Location = computeLocation(btn, dc1, i)

            ' finally, add our new control to the form
            Me.PItems.Controls.Add(btn)

            ' Don't forget about the event handler
            AddHandler btn.Click, AddressOf Me.delCard_Click
        Next i
    End Sub

    ' Click handler for the remove button
    Private Sub delCard_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button
        btn = CType(sender, Button)

        ' remove both items from the displaying panel
        Me.PItems.Controls.Remove(Me.m_items1.Item(CType(btn.Tag, Integer)))
        ' btn.Tag is the pair index from the last rebuild; removing the same index from both lists
        ' keeps the pairs aligned, and the rebuild below gives the remaining buttons fresh tags.
        Me.PItems.Controls.Remove(Me.m_items2.Item(CType(btn.Tag, Integer)))
        CType(Me.m_items1.Item(CType(btn.Tag, Integer)), dataEntry).Dispose()
        CType(Me.m_items2.Item(CType(btn.Tag, Integer)), dataEntry).Dispose()
        ' remove both items from the list of items
        Me.m_items1.RemoveAt(CType(btn.Tag, Integer))
        Me.m_items2.RemoveAt(CType(btn.Tag, Integer))
        Me.PItems.Controls.Remove(btn)
        btn.Dispose()

        ' allow to resort all cards and rebuild them
        Me.resetItems()
    End Sub

    ' finds the appropriate location.
    Protected Function computeLocation(ByVal c As dataEntry, ByVal i As Integer, ByVal clm As Integer) As Point
        ' Column 0 starts at x 31, column 1 one card width plus 10 further right; rows stack by
        ' card height. A card 150 wide and 100 high at row 2, column 1 lands at (191, 205).
        Return New Point(31 + (10 * clm) + (c.Width * clm), c.Height * i + 5)
    End Function

    ' finds the appropriate location.
    Protected Function computeLocation(ByVal b As Button, ByVal cv As dataEntry, ByVal i As Integer) As Point
        ' The delete button sits at x 1, left of column 0, on the top edge of its pair's row.
        Return New Point(1, cv.Height * i + 5)
    End Function

    Private Sub BAddMultiPics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAddMultiPics.Click
        ' get one or multiple pics
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Choosing files replaces every existing pair; cancelling the dialog leaves them
            ' untouched.
            Dim curr_file As String

            ' we are done with all the old data.
            Me.clearAllItems()

            ' enumerate each file name chosen.
            For Each curr_file In OpenFileDialog1.FileNames
                ' for each file name, create two data entries
                Dim dc1 As dataEntry = New dataEntry()
                Dim dc2 As dataEntry = New dataEntry()
                ' for each one, upload the actual picture
                dc1.uploadPicture(curr_file)
                ' Each file is loaded into both cards so the pair shows the same picture.
                dc2.uploadPicture(curr_file)
                ' add these to the local collections
                Me.m_items1.Add(dc1)
                Me.m_items2.Add(dc2)
            Next

            ' finally, rebuild the window
            resetItems()
        End If
    End Sub

    Private Sub BSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BSave.Click
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim output_stream As Stream
            ' create a file stream to open a file for the data to write to.
            output_stream = SaveFileDialog1.OpenFile()
            ' use a binary serializer for the actual writing operation.
            If output_stream Is Nothing = False Then

                ' create a data collection to associate data to save
                Dim dcl_set As ArrayList = New ArrayList()
                Dim dc As dataEntry

                ' fill up this dataEntry
                For Each dc In Me.m_items1
                    ' A card with a picture is saved as a picture card, otherwise as a string card
                    ' with its trimmed text.
                    If dc.PBImgRep.Image Is Nothing Then
                        dcl_set.Add(New sydevik.memoryLib.cardDataString(CInt(dc.TBValue.Text), dc.TBStringRep.Text.Trim()))
                    Else
                        dcl_set.Add(New sydevik.memoryLib.cardDataPicture(CInt(dc.TBValue.Text), dc.PBImgRep.Image))
                    End If
                Next dc
                ' Second cards follow all first cards; the pair link lies in the shared number,
                ' not in the position.
                For Each dc In Me.m_items2
                    If dc.PBImgRep.Image Is Nothing Then
                        dcl_set.Add(New sydevik.memoryLib.cardDataString(CInt(dc.TBValue.Text), dc.TBStringRep.Text.Trim()))
                    Else
                        dcl_set.Add(New sydevik.memoryLib.cardDataPicture(CInt(dc.TBValue.Text), dc.PBImgRep.Image))
                    End If
                Next dc

                Dim dcl As sydevik.memoryLib.cardDataCollection = New sydevik.memoryLib.cardDataCollection()
                dcl.name = Me.TBName.Text
                dcl.description = Me.TBDescription.Text
                dcl.items = dcl_set

                ' The file can only be read back by a BinaryFormatter that can load the same
                ' memoryLib types.
                Dim b As New BinaryFormatter()
                Try
                    b.Serialize(output_stream, dcl)
                Finally
                    ' close the stream
                    output_stream.Close()
                End Try
            End If
        End If
    End Sub
End Class
