Imports PriteMex.UI
Imports PriteMex.UI.Controls

Public Class WinSkinTests

    ''' <summary>
    ''' A skinned window whose mouse and drop handling the tests reach.
    ''' </summary>
    Private Class Skinned
        Inherits WinSkinV2MkII

        ''' <summary>
        ''' Counts DragDrop events that reach handlers, so tests can tell which drops passed the
        ''' filter.
        ''' </summary>
        Public DragDrops As Integer = 0

        ''' <summary>
        ''' Feeds a file drop straight into the protected handler, with no real drag operation.
        ''' </summary>
        Sub Drop(ParamArray Files() As String)
            OnDragDrop(FileDrop(Files))
        End Sub

        ''' <summary>
        ''' Simulates a left-button press, move and release, which is enough for the form's drag
        ''' logic.
        ''' </summary>
        Sub Mouse(Down As Point, MovedTo As Point)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, Down.X, Down.Y, 0))
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, MovedTo.X, MovedTo.Y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, MovedTo.X, MovedTo.Y, 0))
        End Sub

        Private Sub Skinned_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
            DragDrops += 1
        End Sub
    End Class

    <Fact>
    Public Sub TitlebarMenuEntriesAndButtonsRunTheirActions()
        Using Window As New Skinned With {.FormBorderStyle = FormBorderStyle.FixedToolWindow}
            Dim Ran As New List(Of String)
            ' Both entries share the "File" title, so they go into one button's menu instead of
            ' creating two buttons.
            Window.RegisterTitlebarMenuEntry("File", "Load", Sub() Ran.Add("Load"))
            Window.RegisterTitlebarMenuEntry("File", "Save", Sub() Ran.Add("Save"))
            Window.RegisterTitlebarButton("Overlay", Sub() Ran.Add("Overlay"))
            Window.Show()

            Dim FileButton As FlatButton = Find(Of FlatButton)(Window, "File")
            ' Menu items keep their registration order.
            Assert.Equal({"Load", "Save"}, FileButton.Menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            FileButton.Menu.Items(1).PerformClick()
            Find(Of FlatButton)(Window, "Overlay").PerformClick()
            FileButton.Menu.Items(0).PerformClick()
            ' Actions run in click order, not in registration order.
            Assert.Equal({"Save", "Overlay", "Load"}, Ran)
            Assert.Equal(1, Window.Controls.OfType(Of FlatButton).Count(Function(b) b.Text = "File"))
        End Using
    End Sub

    <Fact>
    Public Sub TitleBarDragsTheWindowAndTheCloseButtonClosesIt()
        ' A tool window uses TitleBarHeightSmall, so the title bar is 24 pixels high here.
        Using Window As New Skinned With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .TitleBarHeightSmall = 24, .StartPosition = FormStartPosition.Manual, .Location = New Point(10, 10)}
            Window.Show()
            ' The press at y 10 is inside the 24-pixel bar, so the move of (30, 40) shifts the
            ' window from (10, 10) to (40, 50).
            Window.Mouse(New Point(100, 10), New Point(130, 50))
            Assert.Equal(New Point(40, 50), Window.Location)
            ' A press at y 30 lies below the bar, so the window must not move.
            Window.Mouse(New Point(100, 30), New Point(200, 200))
            Assert.Equal(New Point(40, 50), Window.Location)

            ' The title-bar button labelled "X" hides the window.
            Find(Of FlatButton)(Window, "X").PerformClick()
            Assert.False(Window.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DropsPassTheFilterAndTheSingleFileRule()
        Using Window As New Skinned With {.DragAndDropEnabled = True, .DragAndDropMultiSelectionDrop = False}
            Window.DragAndDropFileFilter.Add(".json")
            ' Enabling drag and drop is expected to turn on AllowDrop.
            Assert.True(Window.AllowDrop)

            ' The extension filter ignores case, so ".JSON" passes the ".json" entry.
            Window.Drop("/tmp/page.JSON")
            Assert.Equal(1, Window.DragDrops)
            Assert.Equal("/tmp/page.JSON", Window.DragAndDropFilesDropped.Single().Data)
            Assert.Equal(PriteMex.UI.Objects.DropData.DropType.File, Window.DragAndDropFilesDropped.Single().Type)

            Window.Drop("/tmp/picture.png")
            ' A png fails the filter and two files fail the single-file rule, so neither drop
            ' reaches handlers.
            Window.Drop("/tmp/a.json", "/tmp/b.json")
            Assert.Equal(1, Window.DragDrops)
            ' A rejected drop clears the list left over from the earlier accepted drop.
            Assert.Empty(Window.DragAndDropFilesDropped)

            Window.DragAndDropMultiSelectionDrop = True
            Window.Drop("/tmp/a.json", "/tmp/b.json")
            Assert.Equal(2, Window.DragDrops)
            Assert.Equal(2, Window.DragAndDropFilesDropped.Count)
        End Using
    End Sub

End Class
