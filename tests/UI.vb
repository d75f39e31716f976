Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' What the tests share: a main window in a working folder of its own, decks, and a timer that
''' answers the modal dialogs and message boxes that a click opens.
''' </summary>
Module UI
    ''' <summary>
    ''' Runs action while a timer hands each modal dialog that opens to answer; returns them in order.
    ''' </summary>
    Function answering(ByVal answer As Action(Of Form), ByVal action As Action) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   If d.Modal AndAlso Not seen.Contains(d) Then
                                       seen.Add(d)
                                       d.BeginInvoke(Sub() answer(d))
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' The text of a message box, as Mono's message box form keeps it.
    ''' </summary>
    Function message(ByVal d As Form) As String
        Return CStr(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(d))
    End Function

    ''' <summary>
    ''' Types names into a file dialog's name box and presses its Open or Save button.
    ''' </summary>
    Sub chooseFile(ByVal d As Form, ByVal names As String)
        Dim box As ComboBox = d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
        box.Text = names
        CType(d.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>
    ''' A new file name in the temporary folder.
    ''' </summary>
    Function tempFile(ByVal extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & extension)
    End Function

    ''' <summary>
    ''' Shown, as driver.main shows it, with a new working folder for its options and licence.
    ''' </summary>
    Function newMain() As FMemoryMain
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim f As New FMemoryMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' String cards: pair i holds two cards of ID i.
    ''' </summary>
    Function deck(ByVal pairs As Integer) As ArrayList
        Dim items As New ArrayList
        For i As Integer = 0 To pairs * 2 - 1
            items.Add(New cardDataString(i Mod pairs, "card " & (i Mod pairs)))
        Next
        Return items
    End Function

    ''' <summary>
    ''' Opens the deck through File > Open, as a user picks the .mem file.
    ''' </summary>
    Function openDeck(ByVal f As FMemoryMain, ByVal items As ArrayList) As List(Of Form)
        Dim file As String = tempFile(".mem")
        Using s As Stream = IO.File.Create(file)
            Call New BinaryFormatter().Serialize(s, New cardDataCollection With {.name = "test deck", .description = "for tests", .items = items})
        End Using
        Return openFile(f, file)
    End Function

    Function openFile(ByVal f As FMemoryMain, ByVal file As String) As List(Of Form)
        Return answering(Sub(d) If message(d) Is Nothing Then chooseFile(d, file) Else d.Close(), Sub() f.MIOpen.PerformClick())
    End Function

    ''' <summary>
    ''' The dealt cards whose data has this ID.
    ''' </summary>
    Function pair(ByVal f As FMemoryMain, ByVal id As Integer) As Card()
        Return f.MemoryBoard1.cards(False).Where(Function(c) c.getData().ID = id).ToArray()
    End Function

    ''' <summary>
    ''' Selects both cards of the last pair and returns what the game-over message box says.
    ''' </summary>
    Function takeLastPair(ByVal cards As Card()) As String
        Return message(answering(Sub(d) d.Close(), Sub()
                                                        cards(0).selectCard()
                                                        cards(1).selectCard()
                                                    End Sub).Single())
    End Function
End Module
