Imports ImageBase64
Imports Newtonsoft.Json.Linq

Public Class ElementTests

    ''' <summary>
    ''' Lets the JSON be written with single quotes, each of which is turned into a double quote
    ''' before parsing.
    ''' </summary>
    Private Shared Function Json(Text As String) As JObject
        Return JObject.Parse(Text.Replace("'", """"))
    End Function

    ''' <summary>
    ''' Builds a rectangle element directly, without SetData. It is not editable and is visible
    ''' unless the caller says otherwise.
    ''' </summary>
    Private Shared Function Box(Rect As Rectangle, Fill As Color, Optional Editable As Boolean = False, Optional Visible As Boolean = True) As RectangleTemplate
        Return New RectangleTemplate With {.Location = Rect.Location, .Size = Rect.Size, .BackColor = Fill, .Editable = Editable, .Visible = Visible}
    End Function

    ''' <summary>
    ''' This subclass reaches the protected shared decoder of ImageTemplate.
    ''' </summary>
    Private Class Decoder
        Inherits ImageTemplate

        Shared Function Decode(Text As String) As Bitmap
            Return GetBitmapFromBase64(Text)
        End Function
    End Class

    <Fact>
    Public Sub Base64ThatIsNoPictureThrowsStringToBitmapConvertionException()
        ' The first string is not Base64 at all, while the second is valid Base64 yet no picture.
        ' Both must end in the same exception type.
        Assert.Throws(Of StringToBitmapConvertionException)(Function() Decoder.Decode("not base64!"))
        Assert.Throws(Of StringToBitmapConvertionException)(Function() Decoder.Decode("bm90IGFuIGltYWdl"))
        ' A real 3 by 2 PNG decodes, which shows that the failures above come from the content.
        Assert.Equal(New Size(3, 2), Decoder.Decode(PictureBase64(Color.Red)).Size)
    End Sub

    <Fact>
    Public Sub ZeroSizeCanvasThrowsCanvasSizeInvalid()
        ' A width of 0 is refused when the bitmap is requested, even with an empty element list.
        Assert.Throws(Of CanvasSizeInvalid)(Function() New TemplateCanvas(0, 10).GetBitmap(New List(Of TemplateElement)))
    End Sub

    <Fact>
    Public Sub CanvasDrawsVisibleElementsAndTintsOnlyEditableVisibleOnes()
        ' Three 20 by 20 boxes side by side on a 60 by 20 white page: a plain one, an editable
        ' one, and an editable but hidden one.
        Dim Canvas As New TemplateCanvas(60, 20) With {.BackgroundColor = Color.White}
        Dim Elements As New List(Of TemplateElement) From {
            Box(New Rectangle(0, 0, 20, 20), Color.Blue),
            Box(New Rectangle(20, 0, 20, 20), Color.Blue, Editable:=True),
            Box(New Rectangle(40, 0, 20, 20), Color.Blue, Editable:=True, Visible:=False)}

        Using Page As Bitmap = Canvas.GetBitmap(Elements)
            Assert.Equal(Color.Blue.ToArgb(), Page.GetPixel(10, 10).ToArgb())
            ' (30, 10) lies in the editable box. With editable borders shown it is tinted, so the
            ' pixel is not pure blue.
            Assert.NotEqual(Color.Blue.ToArgb(), Page.GetPixel(30, 10).ToArgb())
            ' The hidden box at x 40 to 59 is not drawn, tint included, so the white background
            ' shows through.
            Assert.Equal(Color.White.ToArgb(), Page.GetPixel(50, 10).ToArgb())
        End Using
        Canvas.ShowEditableBorders = False
        Using Page As Bitmap = Canvas.GetBitmap(Elements)
            Assert.Equal(Color.Blue.ToArgb(), Page.GetPixel(30, 10).ToArgb())
        End Using

        ' SelectElement finds nothing at the box that is not editable or at the hidden one.
        Assert.False(Canvas.SelectElement(Elements, New Point(10, 10)))
        Assert.False(Canvas.SelectElement(Elements, New Point(50, 10)))
        ' (39, 19) is the bottom-right pixel of the box at x 20 with width 20, so it hits. (40,
        ' 19) lies in the hidden box and returns Nothing.
        Assert.Same(Elements(1), Canvas.GetElementEditor(Elements, New Point(39, 19)))
        Assert.Null(Canvas.GetElementEditor(Elements, New Point(40, 19)))
        ' Asking for the editor does not select the element.
        Assert.False(Elements(1).IsSelected)
    End Sub

    <Fact>
    Public Sub SetDataRefusesElementsWithoutTheirKeyData()
        ' Each of these lacks the data its kind needs: a text with no text, a text with empty
        ' text, a QR code with only a rect, a vCard without a rect, and an image with empty data.
        Assert.False(New TextTemplate().SetData(Json("{'point': {'x': 1, 'y': 2}}")))
        Assert.False(New TextTemplate().SetData(Json("{'text': ''}")))
        Assert.False(New QRCodeTemplate().SetData(Json("{'rect': {'x': 0, 'y': 0, 'width': 5, 'height': 5}}")))
        Assert.False(New QRvCardTemplate().SetData(Json("{'name': 'Jane'}")))
        Assert.False(New ImageTemplate().SetData(Json("{'data': ''}")))
        Assert.False(New RectangleTemplate().SetData(New Dictionary(Of String, Object)))
        ' ImageTemplate also takes a plain string, and SetData returns True for it.
        Assert.True(New ImageTemplate().SetData("text"))
    End Sub

    <Fact>
    Public Sub SetDataReadsEachKind()
        Dim Text As New TextTemplate
        Assert.True(Text.SetData(Json("{'text': 'Hi', 'point': {'x': 1, 'y': 2}, 'editable': true, 'visible': false, 'font': {'size': 12, 'color': 'nonsense', 'italic': true}}")))
        Assert.Equal(New Point(1, 2), Text.Location)
        Assert.True(Text.Editable And Text.Italic And Not Text.Visible)
        ' The nonsense colour falls back to black, and the missing family falls back to Arial.
        Assert.Equal(Color.Black, Text.Color)
        Assert.Equal("Arial", Text.FontFamily)
        ' Setting the text measures the element, so its size is positive although the JSON gives
        ' none.
        Assert.True(Text.Size.Width > 0 And Text.Size.Height > 0)

        Dim Rect As New RectangleTemplate
        Assert.True(Rect.SetData(Json("{'rect': {'x': 1, 'y': 2, 'width': 3, 'height': 4}, 'backcolor': 'nonsense', 'bordercolor': '#00ff00', 'bordersize': 2}")))
        Assert.Equal(New Rectangle(1, 2, 3, 4), Rect.Rect)
        Assert.Equal(Color.Black, Rect.BackColor)
        ' #00ff00 equals Lime in value. The ARGB values are compared because a parsed colour is
        ' not equal to a named one.
        Assert.Equal(Color.Lime.ToArgb(), Rect.BorderColor.ToArgb())
        Assert.Equal(2, Rect.BorderSize)

        Dim Card As New QRvCardTemplate
        Assert.True(Card.SetData(Json("{'name': 'Jane', 'organization': 'Example', 'rect': {'x': 1, 'y': 2, 'width': 30, 'height': 40}}")))
        Assert.Equal({"Jane", "Example"}, {Card.Name, Card.Organization})
        Assert.Equal(New Rectangle(1, 2, 30, 40), Card.Rect)

        Dim Code As New QRCodeTemplate
        Assert.True(Code.SetData(Json("{'text': 'abc', 'rect': {'x': 1, 'y': 2, 'width': 30, 'height': 40}}")))
        Assert.Equal("abc", Code.Text)
        Assert.Equal(New Rectangle(1, 2, 30, 40), Code.Rect)
    End Sub

End Class
