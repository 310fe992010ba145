Imports System.IO
Imports ImageBase64

Public Class PageTests

    ''' <summary>
    ''' The main window, with a way to drop files on it.
    ''' </summary>
    Private Class DropTarget
        Inherits PageMaker2

        ''' <summary>
        ''' OnDragDrop is protected, so the subclass hands it file-drop data in the same form a real
        ''' drop delivers.
        ''' </summary>
        Sub Drop(ParamArray Files() As String)
            OnDragDrop(FileDrop(Files))
        End Sub

        Function Preview() As Bitmap
            Return CType(PictureBox1.Image, Bitmap)
        End Function
    End Class

    ''' <summary>
    ''' Counts the pixels darker than a brightness of 0.25, with x from Left to Right - 1 and y from
    ''' Top to Bottom - 1. For example, an 80 by 20 area has at most 1600.
    ''' </summary>
    Private Shared Function DarkPixels(Picture As Bitmap, Area As Rectangle) As Integer
        Dim Count As Integer = 0
        For X As Integer = Area.Left To Area.Right - 1
            For Y As Integer = Area.Top To Area.Bottom - 1
                If Picture.GetPixel(X, Y).GetBrightness() < 0.25 Then Count += 1
            Next
        Next
        Return Count
    End Function

    <Fact>
    Public Sub DroppedTemplateIsLoadedAndRendered()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())

            ' The elements keep the order of the file, and the hidden text is included.
            Assert.Equal({GetType(ImageTemplate), GetType(TextTemplate), GetType(QRCodeTemplate), GetType(QRvCardTemplate), GetType(RectangleTemplate), GetType(TextTemplate)}, ElementsOf(Main).Select(Function(e) e.GetType()))
            ' The ë survives both the UTF-8 file and the loader.
            Assert.Equal("Jane Doë", CType(ElementsOf(Main)(1), TextTemplate).Text)
            ' The window is 4 px wider and 28 px taller than the 400 by 260 page.
            Assert.Equal(New Size(404, 288), Main.Size)
            Assert.Equal(New Size(400, 260), Main.Preview.Size)
            ' (200, 240) lies in the green rectangle that is not editable, so it is drawn untinted
            ' as Lime.
            Assert.Equal(Color.Lime.ToArgb(), Main.Preview.GetPixel(200, 240).ToArgb())
            ' The 16 pt text leaves some dark pixels, but far from all 1600 of its area.
            Assert.InRange(DarkPixels(Main.Preview, New Rectangle(60, 10, 80, 20)), 50, 1200)
            ' Each QR code covers 22500 pixels. A count between 2000 and 20000 means a pattern
            ' rather than an empty or a filled square.
            Assert.InRange(DarkPixels(Main.Preview, New Rectangle(20, 50, 150, 150)), 2000, 20000)
            Assert.InRange(DarkPixels(Main.Preview, New Rectangle(230, 50, 150, 150)), 2000, 20000)
            ' The hidden text at (300, 10) draws nothing dark on the white page.
            Assert.Equal(0, DarkPixels(Main.Preview, New Rectangle(300, 10, 60, 20)))

            ' A second drop replaces the project: no elements remain, and the preview takes the
            ' new 100 by 50 size and green background.
            Main.Drop(WriteTemplate("{'size': {'width': 100, 'height': 50}, 'backcolor': '#00ff00', 'elements': []}"))
            Assert.Empty(ElementsOf(Main))
            Assert.Equal(New Size(100, 50), Main.Preview.Size)
            Assert.Equal(Color.Lime.ToArgb(), Main.Preview.GetPixel(50, 25).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub OverlayButtonTogglesTheTintOfEditableElements()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())
            ' (25, 25) lies inside the editable blue image, which the freshly loaded preview shows
            ' tinted.
            Assert.NotEqual(Color.Blue.ToArgb(), Main.Preview.GetPixel(25, 25).ToArgb())

            ' Each click of the Overlay button flips the tint and renders the preview again
            ' straight away.
            Find(Of PriteMex.UI.Controls.FlatButton)(Main, "Overlay").PerformClick()
            Assert.Equal(Color.Blue.ToArgb(), Main.Preview.GetPixel(25, 25).ToArgb())
            Find(Of PriteMex.UI.Controls.FlatButton)(Main, "Overlay").PerformClick()
            Assert.NotEqual(Color.Blue.ToArgb(), Main.Preview.GetPixel(25, 25).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub InvalidFileIsRefusedWithItsErrorsAndTheProjectStays()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())
            Dim Before As List(Of TemplateElement) = ElementsOf(Main).ToList()
            Dim Preview As Image = Main.PictureBox1.Image
            Dim Listed As String() = Nothing

            ' LoadFile is private, so it is called through reflection. The reply reads the Warning
            ' dialog's list, then closes it with its button.
            Dim Loaded As Boolean = Answer(Function() CBool(CallPrivate(Main, "LoadFile", WriteTemplate("{'size': {'width': 'wide'}, 'elements': []}"))),
                                           Sub(Dialog)
                                               Assert.Equal("Warning", Dialog.Text)
                                               Listed = CType(Dialog, RenderStatus).ListBox1.Items.Cast(Of String).ToArray()
                                               CType(Dialog, RenderStatus).FlatButton1.PerformClick()
                                           End Sub)

            Assert.False(Loaded)
            ' The first line is a heading. The later lines name the width given as a string and
            ' the absent height and backcolor.
            Assert.Equal("Error while validating the document.", Listed(0))
            Assert.Contains(Listed, Function(m) m.Contains("Expected Integer but got String"))
            Assert.Contains(Listed, Function(m) m.Contains("height"))
            Assert.Contains(Listed, Function(m) m.Contains("backcolor"))
            ' A refused file changes nothing: the element list is the same, the preview is the
            ' very same image object, and the window keeps the example's size.
            Assert.Equal(Before, ElementsOf(Main))
            Assert.Same(Preview, Main.PictureBox1.Image)
            Assert.Equal(New Size(404, 288), Main.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ElementsThatMatchNoSchemaAreDropped()
        Using Main As New PageMaker2
            ' Five of the six elements fail: an unknown type, no type, a text without text, a
            ' vCard without a rect, and a string width. The file still loads, keeping only the
            ' last rectangle.
            Dim Loaded As Boolean = CBool(CallPrivate(Main, "LoadFile", WriteTemplate("{'size': {'width': 100, 'height': 100}, 'backcolor': '#ffffff', 'elements': [" &
                "{'type': 'circle', 'rect': {'x': 0, 'y': 0, 'width': 10, 'height': 10}}," &
                "{'text': 'no type', 'point': {'x': 0, 'y': 0}}," &
                "{'type': 'text', 'point': {'x': 0, 'y': 0}}," &
                "{'type': 'qrvcard', 'name': 'no rect'}," &
                "{'type': 'rectangle', 'rect': {'x': 0, 'y': 0, 'width': 'wide', 'height': 10}}," &
                "{'type': 'rectangle', 'rect': {'x': 0, 'y': 0, 'width': 10, 'height': 10}}]}")))

            Assert.True(Loaded)
            Assert.Equal({GetType(RectangleTemplate)}, ElementsOf(Main).Select(Function(e) e.GetType()))
        End Using
    End Sub

    <Fact>
    Public Sub BadImageDataEndsInARenderMessageAfterLoading()
        Using Main As New PageMaker2
            Dim Listed As String() = Nothing
            ' The image data is valid Base64 but no picture. The load succeeds, and the failure
            ' appears only at rendering, in the RenderStatus list.
            Dim Loaded As Boolean = Answer(Function() CBool(CallPrivate(Main, "LoadFile", WriteTemplate("{'size': {'width': 100, 'height': 100}, 'backcolor': '#ffffff', 'elements': [" &
                                               "{'type': 'image', 'data': 'bm90IGFuIGltYWdl', 'rect': {'x': 0, 'y': 0, 'width': 10, 'height': 10}}]}"))),
                                           Sub(Dialog)
                                               Listed = CType(Dialog, RenderStatus).ListBox1.Items.Cast(Of String).ToArray()
                                               CType(Dialog, RenderStatus).FlatButton1.PerformClick()
                                           End Sub)

            Assert.True(Loaded)
            ' The message is prefixed with the element's type name.
            Assert.Equal({"ImageTemplate: Can't convert byte stream to bitmap. Invalid stream."}, Listed)
        End Using
    End Sub

    ''' <summary>
    ''' The preview box is 4 px larger than the page, so the page sits 2 px in from its corner.
    ''' </summary>
    <Fact>
    Public Sub ClickSelectsTheEditableElementUnderThePointerOnThePage()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())
            ' Index 2 is the QR code at (20, 50), 150 by 150, so its last pixel is (169, 199).
            Dim QrCode As TemplateElement = ElementsOf(Main)(2)

            ' Preview coordinates add the 2 px offset, so this clicks page point (169, 199), the
            ' last pixel inside the QR code.
            MousePreview(Main, "MouseClick", 2 + 169, 2 + 199)
            Assert.True(QrCode.IsSelected)
            ' x 170 is one past the right edge, and a click there leaves the QR code unselected.
            MousePreview(Main, "MouseClick", 2 + 170, 2 + 199)
            Assert.False(QrCode.IsSelected)
            MousePreview(Main, "MouseClick", 2 + 20, 2 + 50)
            Assert.True(QrCode.IsSelected)
            ' y 49 is one above the top edge, so the selection is cleared again.
            MousePreview(Main, "MouseClick", 2 + 20, 2 + 49)
            Assert.False(QrCode.IsSelected)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickEditsTheQrTextAndCancelKeepsIt()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())
            Dim QrCode As QRCodeTemplate = CType(ElementsOf(Main)(2), QRCodeTemplate)
            ' A copy of the preview, so the later comparison uses the pixels from before the edit.
            Dim Before As New Bitmap(Main.Preview)

            ' Preview (100, 100) is page point (98, 98), inside the QR code, so the double-click
            ' opens its editor. Cancel then keeps the text.
            Answer(Function() MousePreview(Main, "MouseDoubleClick", 100, 100),
                   Sub(Dialog)
                       Find(Of TextBox)(Dialog).Text = "changed"
                       Find(Of Button)(Dialog, "Cancel").PerformClick()
                   End Sub)
            Assert.Equal("https://example.com", QrCode.Text)

            ' The bottom-right pixel opens the editor too, and it shows the text the cancel left
            ' unchanged.
            Answer(Function() MousePreview(Main, "MouseDoubleClick", 2 + 169, 2 + 199),
                   Sub(Dialog)
                       Assert.Equal("https://example.com", Find(Of TextBox)(Dialog).Text)
                       Find(Of TextBox)(Dialog).Text = "changed"
                       Find(Of Button)(Dialog, "OK").PerformClick()
                   End Sub)
            Assert.Equal("changed", QrCode.Text)
            ' The new text gives a different QR pattern, so the dark count inside its rect changes
            ' in the re-rendered preview.
            Assert.NotEqual(DarkPixels(Before, QrCode.Rect), DarkPixels(Main.Preview, QrCode.Rect))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesThePageWithoutOverlayInTheFormatOfTheExtension()
        Using Main As New DropTarget
            Main.Show()
            Main.Drop(ExampleTemplate())
            ' A path without an extension; the extension picked in each save decides the format.
            Dim Target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

            ' SaveWork's save dialog is answered with the path. The .bmp extension gives a BMP
            ' file.
            Answer(Function() CallPrivate(Main, "SaveWork"), Sub(Dialog) PickFile(Dialog, Target & ".bmp"))
            ' The .data extension is not an image format, and the file comes out as PNG.
            Answer(Function() CallPrivate(Main, "SaveWork"), Sub(Dialog) PickFile(Dialog, Target & ".data"))

            Using Saved As New Bitmap(Target & ".bmp")
                Assert.Equal(Imaging.ImageFormat.Bmp, Saved.RawFormat)
                Assert.Equal(New Size(400, 260), Saved.Size)
                ' (25, 25) is plain blue in the saved file, so the overlay tint is not saved,
                ' while the preview below still shows it.
                Assert.Equal(Color.Blue.ToArgb(), Saved.GetPixel(25, 25).ToArgb())
            End Using
            Using Saved As New Bitmap(Target & ".data")
                Assert.Equal(Imaging.ImageFormat.Png, Saved.RawFormat)
            End Using
            Assert.NotEqual(Color.Blue.ToArgb(), Main.Preview.GetPixel(25, 25).ToArgb())
        End Using
    End Sub

End Class
