' Runs a template editor window that loads a JSON template, checks it against embedded schemas,
' turns each element into a typed template object and shows the rendered page in PictureBox1. Both
' the load dialog and drag-and-drop go through LoadFile, which replaces Elements and Canvas
' together. Clicks and double-clicks convert mouse points into image coordinates and let the
' canvas select or edit the element at that point. After a load, the displayed image changes only
' through UpdatePreview, which needs both Canvas and Elements. ShowOvelay decides whether editable
' borders are drawn, and SaveWork renders without them while writing the file.
Imports System.IO
Imports PriteMex.File
Imports Newtonsoft.Json.Linq

Namespace ImageBase64
Public Class PageMaker2

    ''' <summary>
    ''' Each fill colour pairs with a border or selection colour: FromArgb(64, c) keeps c's RGB and
    ''' sets alpha to 64 of 255, which gives a translucent version.
    ''' </summary>
    Private AreaBorderColor As Color = Color.FromArgb(255, 0, 255)
    Private AreaFillColor As Color = Color.FromArgb(64, AreaBorderColor)
    Private AreaSelected As Color = Color.FromArgb(255, 0, 0)
    Private AreaFill As Color = Color.FromArgb(64, AreaSelected)
    ''' <summary>
    ''' Stays Nothing until LoadFile gets past validation. MouseClick, SaveWork and UpdatePreview
    ''' exit early while it is unset.
    ''' </summary>
    Private Canvas As TemplateCanvas = Nothing

    ''' <summary>
    ''' Stays 0x0 until a template is loaded, and the double-click handler treats a non-positive
    ''' size as no template.
    ''' </summary>
    Private CurrentPageSize As New Size(0, 0)
    ''' <summary>
    ''' Overlay state passed to UpdatePreview after loads and clicks; the titlebar Overlay button
    ''' toggles it.
    ''' </summary>
    Private ShowOvelay As Boolean = True
    ''' <summary>
    ''' Rebuilt by each LoadFile that passes validation. Items are added only after Canvas has been
    ''' created, so a non-empty list means Canvas is set.
    ''' </summary>
    Private Elements As New List(Of TemplateElement)


#Region "Startup routines"

    ''' <summary>
    ''' Registers the File menu entries and the Overlay button, then shows a placeholder sized to
    ''' PictureBox1 until a template loads.
    ''' </summary>
    Private Sub PageMaker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RegisterTitlebarMenuEntry("File", "Load", AddressOf OpenLoadDialog)
        RegisterTitlebarMenuEntry("File", "Save", AddressOf SaveWork)
        RegisterTitlebarButton("Overlay", AddressOf OverlayHandler)
        PictureBox1.Image = GetEmptyProjectImage(PictureBox1.Size)

        If Environment.GetCommandLineArgs().Count > 1 Then
            Dim msg As String = ""
            For Each arg As String In Environment.GetCommandLineArgs()
                msg &= "Arg: " & arg & vbNewLine
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tries the embedded schemas in a fixed order and returns the first match. An element that
    ''' satisfies both the text and qrtext schemas is therefore classed as Text. An element matching
    ''' none becomes Unknown, which LoadFile drops.
    ''' </summary>
    Private Function GetNodeType(Jobj As JToken) As TemplateElement.ElementType

        Dim MySchemaFile As String = GetEmbeddedResource("ImageBase64.schema_image.json")
        If ValidateJson(Jobj, MySchemaFile) = True Then
            Return TemplateElement.ElementType.ImageString
        End If

        MySchemaFile = GetEmbeddedResource("ImageBase64.schema_text.json")
        If ValidateJson(Jobj, MySchemaFile) = True Then
            Return TemplateElement.ElementType.Text
        End If

        MySchemaFile = GetEmbeddedResource("ImageBase64.schema_qrtext.json")
        If ValidateJson(Jobj, MySchemaFile) = True Then
            Return TemplateElement.ElementType.QrText
        End If

        MySchemaFile = GetEmbeddedResource("ImageBase64.schema_qrvcard.json")
        If ValidateJson(Jobj, MySchemaFile) = True Then
            Return TemplateElement.ElementType.QrVcard
        End If

        MySchemaFile = GetEmbeddedResource("ImageBase64.schema_rectangle.json")
        If ValidateJson(Jobj, MySchemaFile) = True Then
            Return TemplateElement.ElementType.Rectangle
        End If

        Return TemplateElement.ElementType.Unknown

    End Function

    ''' <summary>
    ''' Hit-testing requires a loaded canvas with a positive size, a displayed image and at least
    ''' one element.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        If Canvas Is Nothing Then Exit Sub
        If Canvas.Size.Width <= 0 Or Canvas.Size.Height <= 0 Then Exit Sub
        If PictureBox1.Image Is Nothing Then Exit Sub
        If Elements.Count <= 0 Then Exit Sub

        Dim xPos As Integer = e.X
        Dim yPos As Integer = e.Y

        ' The code assumes the image is centred when it is smaller than the box, so half the
        ' margin is subtracted. For example, a 500-pixel-high box showing a 400-pixel image gives
        ' yPos = e.Y - 50. The division yields a Double, which is rounded back into the Integer.
        If PictureBox1.Image.Height < PictureBox1.Height Then
            yPos -= ((PictureBox1.Height - PictureBox1.Image.Height) / 2)
        End If

        If PictureBox1.Image.Width < PictureBox1.Width Then
            xPos -= ((PictureBox1.Width - PictureBox1.Image.Width) / 2)
        End If

        ' The canvas receives the adjusted image-space point, while DebugLastPoint records the raw
        ' control coordinates.
        Canvas.SelectElement(Elements, New Point(xPos, yPos))
        Canvas.DebugLastPoint = New Point(e.X, e.Y)

        ' Re-renders with the current overlay setting so that whatever SelectElement changed is
        ' shown.
        UpdatePreview(ShowOvelay)

    End Sub

    Private Sub PictureBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDoubleClick
        ' Uses CurrentPageSize rather than Canvas as the loaded check. Because Elements only fills
        ' after Canvas is created, Canvas is set once the element check passes.
        If CurrentPageSize.Width <= 0 Or CurrentPageSize.Height <= 0 Then Exit Sub
        If PictureBox1.Image Is Nothing Then Exit Sub
        If Elements.Count <= 0 Then Exit Sub

        Dim xPos As Integer = e.X
        Dim yPos As Integer = e.Y

        ' Applies the same centring correction as MouseClick, so both handlers hit-test the same
        ' point for the same mouse position.
        If PictureBox1.Image.Height < PictureBox1.Height Then
            yPos -= ((PictureBox1.Height - PictureBox1.Image.Height) / 2)
        End If

        If PictureBox1.Image.Width < PictureBox1.Width Then
            xPos -= ((PictureBox1.Width - PictureBox1.Image.Width) / 2)
        End If

        ' If nothing is returned, no dialog opens. The preview is refreshed either way so that
        ' edits made in the dialog appear.
        Dim MyElement = Canvas.GetElementEditor(Elements, New Point(xPos, yPos))
        Canvas.DebugLastPoint = New Point(e.X, e.Y)
        If MyElement IsNot Nothing Then
            MyElement.OpenConfigDialog()
        End If
        UpdatePreview(ShowOvelay)
    End Sub


#End Region

#Region "Drag and drop support"

    Private Sub PageMaker_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop
        ' Loads only a drop of exactly one file; drops of several files are ignored.
        If DragAndDropFilesDropped.Count = 1 Then
            If LoadFile(DragAndDropFilesDropped.Item(0).Data) Then UpdatePreview(ShowOvelay)
        End If
    End Sub

#End Region

#Region "Graphic utility functions"

    ''' <summary>
    ''' Draws the placeholder: a dashed, half-transparent white frame inset by 5% of the larger
    ''' side, with centred text. For example, 400x300 gives a 20-pixel inset and a 360x260 frame.
    ''' </summary>
    Private Function GetEmptyProjectImage(ImageSize As Size) As Image
        Dim MyImage As New Bitmap(ImageSize.Width, ImageSize.Height)
        Dim border As Double = Math.Max(ImageSize.Height, ImageSize.Width) / 100 * 5

        Dim MyRect As New Rectangle(border, border, ImageSize.Width - border * 2, ImageSize.Height - border * 2)
        Dim MyPen As New Pen(Color.FromArgb(128, 255, 255, 255), 2)
        Dim MyText = "Empty project" & vbNewLine & "Load a template"
        MyPen.DashStyle = Drawing2D.DashStyle.Dash

        Using img As Graphics = Graphics.FromImage(MyImage)
            img.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            img.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            img.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


            img.DrawRectangle(MyPen, MyRect)
            Dim myfont As New Font("Tahoma", 16, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim MyFormat As New StringFormat
            With MyFormat
                .LineAlignment = StringAlignment.Center
                .Alignment = StringAlignment.Center
            End With
            img.DrawString(MyText, myfont, Brushes.White, MyRect, MyFormat)
            myfont.Dispose()
            MyFormat.Dispose()
        End Using
        MyPen.Dispose()

        Return MyImage
    End Function

    ''' <summary>
    ''' Reads a manifest resource from this assembly. The names carry the ImageBase64 prefix, as the
    ''' schema lookups show.
    ''' </summary>
    Private Function GetEmbeddedResource(name As String) As String
        Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Return GetEmbeddedResource(executingAssembly, name)
    End Function

    Private Function GetEmbeddedResource(assembly As System.Reflection.Assembly, name As String) As String
        Dim result As String = ""
        ' GetManifestResourceStream returns Nothing for an unknown name, and the StreamReader
        ' constructor then throws, so a wrong resource name ends in an exception.
        Using stream As Stream = assembly.GetManifestResourceStream(name)
            Using reader As StreamReader = New StreamReader(stream, System.Text.Encoding.Default)
                result = reader.ReadToEnd()
                reader.Close()
            End Using
            stream.Close()
        End Using
        Return result
    End Function

#End Region

#Region "Load and save templates"
    ''' <summary>
    ''' Open a LoadDialog to load a template file
    ''' </summary>
    Private Sub OpenLoadDialog()
        ' The dialog starts in the executable's folder and offers only .json files. A chosen file
        ' is loaded and previewed only if it exists.
        Using MyDialog As New OpenFileDialog
            Dim executableDirectory As String = AppDomain.CurrentDomain.BaseDirectory
            With MyDialog
                .Multiselect = False
                .InitialDirectory = executableDirectory
                .Filter = "Json signatures|*.json"
            End With
            If MyDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If File.Exists(MyDialog.FileName) Then
                    If LoadFile(MyDialog.FileName) Then UpdatePreview(ShowOvelay)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Open and load a json file
    ''' </summary>
    ''' <param name="FileName">Path of the template file</param>
    Private Function LoadFile(FileName As String) As Boolean
        ' Validation runs on the raw text before parsing. On failure the errors are shown and
        ' False is returned before Elements or Canvas are touched, so the previous template stays
        ' loaded.
        Dim MySchemaFile As String = GetEmbeddedResource("ImageBase64.schema_main.json")
        Dim MyJson As String = My.Computer.FileSystem.ReadAllText(FileName, System.Text.Encoding.UTF8)
        Dim MyErrorList As New List(Of String)
        Dim IsValid As Boolean = ValidateJson(MyJson, MySchemaFile, MyErrorList)
        If IsValid = False Then
            Using frm As New RenderStatus
                frm.ShowDialog(MyErrorList)
            End Using
        End If
        If IsValid = False Then Return False

        Dim JsonDocument As JObject = JObject.Parse(MyJson)
        ' From here the old template is discarded: Elements is cleared and Canvas is replaced.
        Elements.Clear()

        With CurrentPageSize
            .Height = JsonDocument("size")("height")
            .Width = JsonDocument("size")("width")
        End With
        ' The form is sized to the page plus 4 pixels, with Padding.Top added to the height. For
        ' example, a 600x400 page with Padding.Top 30 gives a 604x434 form.
        Width = CurrentPageSize.Width + 4
        Height = CurrentPageSize.Height + Padding.Top + 4

        Canvas = New TemplateCanvas(CurrentPageSize)
        With Canvas
            .Title = "Test page"
            .BorderSize = 0
            ' backcolor is an HTML colour string that ColorTranslator converts.
            .BackgroundColor = ColorTranslator.FromHtml(JsonDocument("backcolor").ToString)
        End With

        ' Each element is classified by schema and kept only if its SetData returns True. Every
        ' type except QrVcard also needs its key (data, text or rect) to be present. Unknown
        ' elements match no Case and are dropped.
        For Each jElement As JObject In JsonDocument("elements")
            Dim MyNodeType As TemplateElement.ElementType = GetNodeType(jElement)
            Select Case MyNodeType
                Case TemplateElement.ElementType.ImageString
                    Dim ImgString As New ImageTemplate
                    If jElement.ContainsKey("data") Then
                        If ImgString.SetData(jElement) Then
                            Elements.Add(ImgString)
                        End If
                    End If
                Case TemplateElement.ElementType.Text
                    Dim MyText As New TextTemplate
                    If jElement.ContainsKey("text") Then
                        If MyText.SetData(jElement) Then
                            Elements.Add(MyText)
                        End If
                    End If
                Case TemplateElement.ElementType.Rectangle
                    Dim MyRect As New RectangleTemplate
                    If jElement.ContainsKey("rect") Then
                        If MyRect.SetData(jElement) Then
                            Elements.Add(MyRect)
                        End If
                    End If
                Case TemplateElement.ElementType.QrText
                    Dim MyQrText As New QRCodeTemplate
                    If jElement.ContainsKey("text") Then
                        If MyQrText.SetData(jElement) Then
                            Elements.Add(MyQrText)
                        End If
                    End If
                Case TemplateElement.ElementType.QrVcard
                    Dim MyQrvCard As New QRvCardTemplate
                    If MyQrvCard.SetData(jElement) Then
                        Elements.Add(MyQrvCard)
                    End If
            End Select
        Next

        ' A throwaway render that runs only to collect render messages. The bitmap is disposed at
        ' once and any exception is discarded, so the load still returns True.
        Dim MyRenderMessages = New List(Of String)
        Try
            Using Rendered As Bitmap = Canvas.GetBitmap(Elements, MyRenderMessages)
            End Using
        Catch ex As Exception
        End Try

        ' The message dialog appears only when rendering reported something.
        If MyRenderMessages.Count > 0 Then
            Using frm As New RenderStatus
                frm.ShowDialog(MyRenderMessages)
            End Using
        End If
        Return True
    End Function

    ''' <summary>
    ''' Attempt to save the current project's image
    ''' </summary>
    Private Sub SaveWork()
        ' Nothing is saved before a template has been loaded.
        If Canvas Is Nothing Then Exit Sub
        If Canvas.Size.Width <= 0 Or Canvas.Size.Height <= 0 Then Exit Sub

        Using MyDialog As New SaveFileDialog
            With MyDialog
                .Filter = "PNG Images (*.png)|*.png|Bitmap images (*.bmp)|*.bmp|GIF Images (*.gif)|*.gif|JPEG Images (*.jpg)|*.jpg"
                .Title = "Saving the image"
                .AddExtension = True
                .SupportMultiDottedExtensions = False
            End With

            If MyDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim MyFormat As System.Drawing.Imaging.ImageFormat

                ' The format follows the typed extension. Any other extension is written as PNG
                ' under the given file name.
                Select Case System.IO.Path.GetExtension(MyDialog.FileName).ToLower
                    Case ".png"
                        MyFormat = Drawing.Imaging.ImageFormat.Png
                    Case ".bmp"
                        MyFormat = Drawing.Imaging.ImageFormat.Bmp
                    Case ".jpg"
                        MyFormat = Drawing.Imaging.ImageFormat.Jpeg
                    Case ".gif"
                        MyFormat = Drawing.Imaging.ImageFormat.Gif
                    Case Else
                        MyFormat = Drawing.Imaging.ImageFormat.Png
                End Select

                ' The displayed PictureBox image is what gets saved, so it is first re-rendered
                ' without overlay borders. The earlier overlay state, read back from the canvas,
                ' is restored afterwards.
                Dim MyShowOverlaySwitch As Boolean = Canvas.ShowEditableBorders
                UpdatePreview(False)
                PictureBox1.Image.Save(MyDialog.FileName, MyFormat)
                UpdatePreview(MyShowOverlaySwitch)
            End If
        End Using

    End Sub

    Private Sub OverlayHandler()
        ' Flips the overlay flag and re-renders right away.
        ShowOvelay = Not ShowOvelay
        UpdatePreview(ShowOvelay)
    End Sub

    ''' <summary>
    ''' Before a template is loaded this does nothing. If rendering throws, the previous image stays
    ''' in place. The rendered bitmap is copied into a new Bitmap before display.
    ''' </summary>
    Private Sub UpdatePreview(Optional ShowOverlay As Boolean = False)
        If Elements Is Nothing Then Exit Sub
        If Canvas Is Nothing Then Exit Sub

        ' The flag is stored on the canvas, and SaveWork reads it back from there to restore the
        ' overlay.
        Canvas.ShowEditableBorders = ShowOverlay
        Dim GenImage As Bitmap
        Try
            Using Rendered As Bitmap = Canvas.GetBitmap(Elements)
                ' The copy lets the displayed image outlive Rendered, which the Using block
                ' disposes.
                GenImage = New Bitmap(Rendered)
            End Using
        Catch ex As Exception
            Debug.WriteLine("UpdatePreview:ERROR " & ex.ToString)
            Exit Sub
        End Try
        ' The old image is disposed only after the new one is assigned, so the PictureBox never
        ' holds a disposed image. The first successful render also disposes the placeholder set in
        ' Load.
        Dim OldImage As Image = PictureBox1.Image
        PictureBox1.Image = GenImage
        If OldImage IsNot Nothing Then OldImage.Dispose()
    End Sub

#End Region

End Class
End Namespace
