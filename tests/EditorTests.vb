Imports System.IO
Imports ImageBase64
Imports Newtonsoft.Json.Linq

Public Class EditorTests

    ''' <summary>
    ''' Single quotes stand for double quotes in the JSON text. SetData has to accept the data, or
    ''' the test fails here before any editing.
    ''' </summary>
    Private Shared Function Load(Of T As TemplateElement)(Element As T, Json As String) As T
        Assert.True(Element.SetData(JObject.Parse(Json.Replace("'", """"))))
        Return Element
    End Function

    ''' <summary>
    ''' Opens the element's editor as a double-click does, edits it, and presses one of its buttons.
    ''' </summary>
    Private Shared Function EditAndPress(Element As TemplateElement, Edit As Action(Of Form), Button As String) As DialogResult
        ' Answer runs OpenConfigDialog on this thread. Its timer then runs the reply once the
        ' editor is shown, which makes the edits and clicks the named button to end the modal loop
        ' and return its result.
        Return Answer(AddressOf Element.OpenConfigDialog, Sub(Dialog)
                                                            Edit(Dialog)
                                                            Find(Of Button)(Dialog, Button).PerformClick()
                                                        End Sub)
    End Function

    <Fact>
    Public Sub TextEditorWritesBackOnAcceptOnly()
        Dim Element As TextTemplate = Load(New TextTemplate, "{'text': 'Old', 'font': {'family': 'Arial', 'size': 10, 'color': '#ff0000'}}")
        ' Taken before editing, because the text element's size follows its text and font.
        Dim OldSize As Size = Element.Size
        ' The same edit runs for both presses. The second run's checks of the loaded values pass
        ' only if Cancel left the element untouched.
        Dim Edit As Action(Of Form) = Sub(Dialog)
                                          Dim Editor As TextEditor = CType(Dialog, TextEditor)
                                          Assert.Equal("Old", Editor.txtText.Text)
                                          Assert.Equal(10, Editor.numFontSize.Value)
                                          Editor.txtText.Text = "A longer text"
                                          Editor.numFontSize.Value = 20
                                          Editor.swBold.Checked = True
                                          Editor.swUnderline.Checked = True
                                          Editor.pnlColor.BackColor = Color.Blue
                                      End Sub

        ' Cancel must return Cancel and leave every property unchanged, the measured Size
        ' included.
        Assert.Equal(DialogResult.Cancel, EditAndPress(Element, Edit, "Cancel"))
        Assert.Equal("Old", Element.Text)
        Assert.Equal(10, Element.FontSize)
        Assert.False(Element.Bold)
        Assert.Equal(OldSize, Element.Size)

        Assert.Equal(DialogResult.OK, EditAndPress(Element, Edit, "Accept"))
        Assert.Equal("A longer text", Element.Text)
        Assert.Equal(20, Element.FontSize)
        Assert.True(Element.Bold And Element.Underlined)
        Assert.False(Element.Italic Or Element.Striked)
        Assert.Equal(Color.Blue.ToArgb(), Element.Color.ToArgb())
        ' The new text has 13 characters against 3, and the size doubles from 10 to 20, so the
        ' width grows well past twice the old one. This holds because Text is written after the
        ' font.
        Assert.True(Element.Size.Width > OldSize.Width * 2 And Element.Size.Height > OldSize.Height)
    End Sub

    <Fact>
    Public Sub VCardEditorWritesBackOnAcceptOnly()
        ' Phone, address and organization are absent from the JSON and stay Nothing, which the
        ' cancel check relies on.
        Dim Element As QRvCardTemplate = Load(New QRvCardTemplate, "{'name': 'Jane', 'email': 'jane@example.com', 'rect': {'x': 0, 'y': 0, 'width': 50, 'height': 50}}")
        Dim Edit As Action(Of Form) = Sub(Dialog)
                                          Dim Editor As vCardEditor = CType(Dialog, vCardEditor)
                                          Assert.Equal("Jane", Editor.txtName.Text)
                                          Assert.Equal("jane@example.com", Editor.txtEmail.Text)
                                          Editor.txtName.Text = "John"
                                          Editor.txtPhone.Text = "123"
                                          Editor.txtAddress.Text = "Main St"
                                          Editor.txtOrganization.Text = "Example"
                                      End Sub

        Assert.Equal(DialogResult.Cancel, EditAndPress(Element, Edit, "Cancel"))
        ' Nothing, not an empty string, shows that the cancelled dialog wrote nothing back, since
        ' text boxes give back empty strings.
        Assert.Equal({"Jane", "jane@example.com", Nothing, Nothing, Nothing}, {Element.Name, Element.Email, Element.Phone, Element.Address, Element.Organization})

        Assert.Equal(DialogResult.OK, EditAndPress(Element, Edit, "Accept"))
        ' Email was not edited and comes back unchanged after its round trip through the text box.
        Assert.Equal({"John", "jane@example.com", "123", "Main St", "Example"}, {Element.Name, Element.Email, Element.Phone, Element.Address, Element.Organization})
    End Sub

    <Fact>
    Public Sub RectangleEditorWritesBackOnAcceptOnly()
        Dim Element As RectangleTemplate = Load(New RectangleTemplate, "{'rect': {'x': 1, 'y': 2, 'width': 30, 'height': 40}, 'backcolor': '#ff0000', 'bordersize': 3}")
        Dim Edit As Action(Of Form) = Sub(Dialog)
                                          Dim Editor As RectangleEditor = CType(Dialog, RectangleEditor)
                                          Assert.Equal(30, Editor.numWidth.Value)
                                          Editor.numWidth.Value = 300
                                          Editor.numY.Value = 20
                                          Editor.numBorderSize.Value = 5
                                          Editor.pnlFillColor.BackColor = Color.Blue
                                      End Sub

        Assert.Equal(DialogResult.Cancel, EditAndPress(Element, Edit, "Cancel"))
        ' The rectangle stays as loaded: x 1, y 2, width 30, height 40.
        Assert.Equal(New Rectangle(1, 2, 30, 40), Element.Rect)
        Assert.Equal(3, Element.BorderSize)

        Assert.Equal(DialogResult.OK, EditAndPress(Element, Edit, "Accept"))
        ' Only y and width were edited, so x stays 1 and height stays 40.
        Assert.Equal(New Rectangle(1, 20, 300, 40), Element.Rect)
        Assert.Equal(5, Element.BorderSize)
        Assert.Equal(Color.Blue.ToArgb(), Element.BackColor.ToArgb())
    End Sub

    ''' <summary>
    ''' Reaches the protected decoder of the elements.
    ''' </summary>
    Private Class PictureElement
        Inherits ImageTemplate

        ''' <summary>
        ''' GetBitmapFromBase64 is protected, so this subclass exposes it for the element's own
        ''' stored data.
        ''' </summary>
        Function Picture() As Bitmap
            Return GetBitmapFromBase64(B64Data)
        End Function
    End Class

    <Fact>
    Public Sub ImageEditorStoresThePickedPictureAndKeepsTheRect()
        ' The element starts with a 3 by 2 red picture, so the picked 4 by 5 picture can be told
        ' apart by its size.
        Dim Element As PictureElement = Load(New PictureElement, "{'data': '" & PictureBase64(Color.Red) & "', 'rect': {'x': 5, 'y': 6, 'width': 70, 'height': 80}}")
        Dim Picked As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bmp")
        Using Picture As New Bitmap(4, 5)
            ' The blue pixel in the last corner, (3, 4), lets the test check the content of the
            ' picture as well as its size.
            Picture.SetPixel(3, 4, Color.Blue)
            Picture.Save(Picked, Imaging.ImageFormat.Bmp)
        End Using
        Dim Before As String = Element.B64Data

        ' The first dialog that opens is cancelled at once, and the stored Base64 text must stay
        ' exactly the same.
        Assert.Equal(DialogResult.Cancel, Answer(AddressOf Element.OpenConfigDialog, Sub(Dialog) Find(Of Button)(Dialog, "Cancel").PerformClick()))
        Assert.Equal(Before, Element.B64Data)

        ' PickFile types the path into the dialog's file-name box and confirms it, after which
        ' OpenConfigDialog returns OK.
        Assert.Equal(DialogResult.OK, Answer(AddressOf Element.OpenConfigDialog, Sub(Dialog) PickFile(Dialog, Picked)))
        Using Picture As Bitmap = Element.Picture()
            Assert.Equal(New Size(4, 5), Picture.Size)
            Assert.Equal(Color.Blue.ToArgb(), Picture.GetPixel(3, 4).ToArgb())
        End Using
        ' The rect keeps the loaded 70 by 80 at (5, 6) although the new picture is 4 by 5, so
        ' picking a picture does not resize the element.
        Assert.Equal(New Rectangle(5, 6, 70, 80), Element.Rect)
    End Sub

End Class
