' Turns its Text into a QR code image and draws it into its rectangle. SetData reads text and rect
' from JSON-like data, and OpenConfigDialog edits the text through an input box. RenderElement
' uses QRCoder to build a fresh code from Text on every draw, so Text is the only content state
' these methods share.
Imports System.Drawing
Imports Newtonsoft.Json.Linq

Namespace ImageBase64
Partial Public Class QRCodeTemplate
    Inherits ImageBase64.TemplateElement

    ''' <summary>
    ''' Encoded QR Code Content like URL
    ''' </summary>
    Public Property Text As String

    Public Sub New()

    End Sub

    Public Overrides ReadOnly Property Type As TemplateElement.ElementType
        Get
            Return ElementType.QrText
        End Get
    End Property

    ''' <summary>
    ''' Asks for the text to encode. Cancel, or an empty text, leaves the element as it was.
    ''' </summary>
    Public Overrides Function OpenConfigDialog() As System.Windows.Forms.DialogResult
        Dim NewText As String = InputBox("Text to encode", "QR code", Me.Text)
        If String.IsNullOrEmpty(NewText) Then Return System.Windows.Forms.DialogResult.Cancel
        Me.Text = NewText
        Return System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Data is used late-bound, so it must offer ContainsKey and Item, as a JObject does. The base
    ''' class reads its fields first. A missing or empty text returns False without reading rect, so
    ''' Size and Location stay as they were.
    ''' </summary>
    Public Overrides Function SetData(ByVal Data As Object) As Boolean
        MyBase.SetData(Data)
        If Not Data.ContainsKey("text") Then
            Return False
        ElseIf String.IsNullOrEmpty(Data.Item("text")) Then
            Return False
        Else
            Me.Text = Data.Item("text")
            If Data.ContainsKey("rect") Then
                Me.Size = New Size(CType(CType(Data("rect"), JObject)("width"), Integer), CType(CType(Data("rect"), JObject)("height"), Integer))
                Me.Location = New Point(CType(CType(Data("rect"), JObject)("x"), Integer), CType(CType(Data("rect"), JObject)("y"), Integer))
            End If
            Return True
        End If
    End Function
    Public Overrides Function RenderElement(ByRef CanvasContextHandler As Drawing.Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
        Using qrGenerator As New QRCoder.QRCodeGenerator()
            ' Error correction level Q can recover roughly a quarter of the codewords, at the cost
            ' of a denser code.
            Dim qrData As QRCoder.QRCodeData = qrGenerator.CreateQrCode(Me.Text, QRCoder.QRCodeGenerator.ECCLevel.Q)
            Dim qrCode As New QRCoder.QRCode(qrData)

            ' Each module is drawn 20 pixels wide and DrawImage then scales the bitmap to Size, so
            ' this value sets sharpness rather than the size on the canvas.
            Dim QrImage As Bitmap = qrCode.GetGraphic(20)
            CanvasContextHandler.DrawImage(QrImage, Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
            QrImage.Dispose()
            qrCode.Dispose()
            qrData.Dispose()
        End Using
        Return True
    End Function
End Class
End Namespace
