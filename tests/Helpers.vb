Imports System.IO
Imports System.Reflection

''' <summary>
''' What the tests share: answering the modal dialogs that the program opens, finding controls,
''' reaching the main form's private parts as its own events do, and writing templates.
''' </summary>
Friend Module Helpers

    ''' <summary>
    ''' Runs Open; Reply acts on the first new form once it is shown, as a user would. A Reply that
    ''' fails closes the dialog, and its exception is thrown once Open has returned.
    ''' </summary>
    Function Answer(Of TResult)(Open As Func(Of TResult), Reply As Action(Of Form)) As TResult
        Dim Known As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim Failure As Exception = Nothing
        Dim Poll As New Timer With {.Interval = 50}
        AddHandler Poll.Tick, Sub()
                                  Dim Dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso Not Known.Contains(f))
                                  If Dialog Is Nothing Then Return
                                  Poll.Stop()
                                  Try
                                      Reply(Dialog)
                                  Catch ex As Exception
                                      Failure = ex
                                      Dialog.Close()
                                  End Try
                              End Sub
        Poll.Start()
        Try
            Return Open()
        Finally
            Poll.Dispose()
            If Failure IsNot Nothing Then Throw New Exception("The dialog's reply failed.", Failure)
        End Try
    End Function

    Function Find(Of T As Control)(Root As Control, Optional Text As String = Nothing, Optional Matches As Func(Of T, Boolean) = Nothing) As T
        For Each Child As Control In Root.Controls
            If TypeOf Child Is T AndAlso (Text Is Nothing OrElse Child.Text = Text) AndAlso (Matches Is Nothing OrElse Matches(CType(Child, T))) Then Return CType(Child, T)
            Dim Inner As T = Find(Of T)(Child, Text, Matches)
            If Inner IsNot Nothing Then Return Inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks FileName in the file dialog that the program opened.
    ''' </summary>
    Sub PickFile(Dialog As Form, FileName As String)
        Find(Of ComboBox)(Dialog, Matches:=Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
        Dim Confirm As Button = If(Find(Of Button)(Dialog, "Open"), Find(Of Button)(Dialog, "Save"))
        Confirm.PerformClick()
    End Sub

    Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return GetType(ImageBase64.PageMaker2).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Function ElementsOf(Main As ImageBase64.PageMaker2) As List(Of ImageBase64.TemplateElement)
        Return CType(GetType(ImageBase64.PageMaker2).GetField("Elements", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), List(Of ImageBase64.TemplateElement))
    End Function

    ''' <summary>
    ''' Raises a mouse event of the preview, as a click of the user does.
    ''' </summary>
    Function MousePreview(Main As ImageBase64.PageMaker2, EventName As String, X As Integer, Y As Integer) As Object
        Return GetType(Control).GetMethod("On" & EventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Function

    ''' <summary>
    ''' What a drop of these files on a window hands to it.
    ''' </summary>
    Function FileDrop(ParamArray Files() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, Files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    ''' <summary>
    ''' Writes a template, given with single quotes for double quotes, to a new file in UTF-8.
    ''' </summary>
    Function WriteTemplate(Json As String) As String
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".json")
        File.WriteAllText(FileName, Json.Replace("'", """"))
        Return FileName
    End Function

    ''' <summary>
    ''' A 400 x 260 page with an element of each kind; only the rectangle is not editable, and the
    ''' text names no colour.
    ''' </summary>
    Function ExampleTemplate() As String
        Return WriteTemplate("{'size': {'width': 400, 'height': 260}, 'backcolor': '#ffffff', 'elements': [" &
            "{'type': 'image', 'data': '" & PictureBase64(Color.Blue) & "', 'rect': {'x': 10, 'y': 10, 'width': 30, 'height': 30}, 'editable': true}," &
            "{'type': 'text', 'text': 'Jane Doë', 'point': {'x': 60, 'y': 10}, 'editable': true, 'font': {'family': 'Arial', 'size': 16}}," &
            "{'type': 'qrtext', 'text': 'https://example.com', 'rect': {'x': 20, 'y': 50, 'width': 150, 'height': 150}, 'editable': true}," &
            "{'type': 'qrvcard', 'name': 'Jane', 'phone': '123', 'rect': {'x': 230, 'y': 50, 'width': 150, 'height': 150}, 'editable': true}," &
            "{'type': 'rectangle', 'rect': {'x': 0, 'y': 220, 'width': 400, 'height': 40}, 'backcolor': '#00ff00'}," &
            "{'type': 'text', 'text': 'hidden', 'point': {'x': 300, 'y': 10}, 'visible': false}]}")
    End Function

    Function PictureBase64(Fill As Color) As String
        Using Picture As New Bitmap(3, 2), Stream As New MemoryStream
            Using Painter As Graphics = Graphics.FromImage(Picture)
                Painter.Clear(Fill)
            End Using
            Picture.Save(Stream, Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(Stream.ToArray())
        End Using
    End Function

End Module
