' Holds a picture as base64 text and draws it into a rectangle on a Graphics canvas. SetData fills
' the text and the rectangle from a JSON object. OpenConfigDialog replaces the text with a file
' the user picks. RenderElement decodes the text back into a bitmap each time it draws. The base64
' string is the only image state kept between calls, so it must be set by one of the first two
' methods, or directly, before rendering.
Imports Newtonsoft.Json.Linq
Imports System.Drawing

Namespace ImageBase64
Partial Public Class ImageTemplate
    Inherits ImageBase64.TemplateElement

    Public Property B64Data As String

    Public Sub New()

    End Sub

    Public Overrides ReadOnly Property Type As TemplateElement.ElementType
        Get
            Return ElementType.Image
        End Get
    End Property
    ''' <summary>
    ''' Chooses the path by the lower-cased runtime type name: a JObject reports
    ''' newtonsoft.json.linq.jobject and takes the first case. A string is accepted and changes
    ''' nothing, and any other type returns False.
    ''' </summary>
    Public Overrides Function SetData(ByVal Data As Object) As Boolean
        Select Case Data.GetType.ToString.ToLower
            Case "newtonsoft.json.linq.jobject"
                MyBase.SetData(Data)
                Dim DataObject As Newtonsoft.Json.Linq.JObject = CType(Data, JObject)
                ' The base class has already applied its own fields. A missing data key keeps the
                ' current image, but an empty value returns False before rect is read.
                If DataObject.ContainsKey("data") Then
                    If Not String.IsNullOrEmpty(CType(DataObject("data"), String)) Then
                        Me.B64Data = CType(DataObject("data"), String)
                    Else
                        Return False
                    End If
                End If
                'Get Image Position Values
                If DataObject.ContainsKey("rect") Then
                    Me.Size = New Drawing.Size(CType(DataObject("rect")("width"), Integer), CType(DataObject("rect")("height"), Integer))
                    Me.Location = New Drawing.Point(CType(DataObject("rect")("x"), Integer), CType(DataObject("rect")("y"), Integer))
                End If
            Case "system.string"
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Asks for a picture file and stores it as base64; the element keeps its rect.
    ''' </summary>
    Public Overrides Function OpenConfigDialog() As System.Windows.Forms.DialogResult
        Using PictureDialog As New System.Windows.Forms.OpenFileDialog With {.Filter = "Images|*.png;*.bmp;*.gif;*.jpg;*.jpeg"}
            If Not PictureDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Return System.Windows.Forms.DialogResult.Cancel
            Using Picture As New Bitmap(PictureDialog.FileName)
                Me.B64Data = GetBase64FromBitmap(Picture)
            End Using
        End Using
        Return System.Windows.Forms.DialogResult.OK
    End Function

    Public Overrides Function RenderElement(ByRef CanvasContextHandler As Drawing.Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
        Dim ImageData As Bitmap
        Try
            ' Decoding runs on every draw. On failure the error text, prefixed with the class
            ' name, goes to Messages when one is given, and an exception is thrown rather than
            ' False returned.
            ImageData = GetBitmapFromBase64(Me.B64Data)
        Catch ex As Exception
            If Messages IsNot Nothing Then
                Messages.Add(Me.GetType.Name & ": " & ex.Message)
            End If
            Throw New StringToBitmapConvertionException()
        End Try
        ' The bitmap is stretched to Size, so a 400x300 picture in a 100x100 rect loses its aspect
        ' ratio.
        CanvasContextHandler.DrawImage(ImageData, Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
        ImageData.Dispose()
        Return True
    End Function
End Class
End Namespace
