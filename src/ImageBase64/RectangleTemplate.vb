' Describes a filled rectangle with an optional outline that a TemplateCanvas paints onto its
' bitmap. SetData reads the colours, border width, position and size from a parsed JSON object,
' and RenderElement paints from those values. Until data arrives it is a black, borderless
' rectangle of empty size at the origin.
Imports System.Drawing.Drawing2D

Namespace ImageBase64
    Public Class RectangleTemplate
        Inherits TemplateElement

        Public ReadOnly Overrides Property Type As TemplateElement.ElementType
            Get
                Return ElementType.Rectangle
            End Get
        End Property

        ''' <summary>
        ''' Outline thickness in pixels; zero or less means no outline is drawn.
        ''' </summary>
        Public Property BorderSize As Integer = 0
        Public Property BorderColor As Color = Color.Black
        Public Property BackColor As Color = Color.Black

        Public Overrides Function OpenConfigDialog() As DialogResult
            Using EditorDialog As New RectangleEditor
                Return EditorDialog.ShowDialog(Me)
            End Using
        End Function

        Public Overrides Function SetData(Data As Object) As Boolean
            ' The base call applies editable and visible first, so those take effect even when the
            ' type check below rejects the data and False is returned.
            MyBase.SetData(Data)
            Select Case Data.GetType.ToString.ToLower
                Case "newtonsoft.json.linq.jobject"
                    Dim RectProperties As Newtonsoft.Json.Linq.JObject = Data
                    If Data.ContainsKey("backcolor") Then
                        Try
                            ' FromHtml accepts forms such as "#FF0000"; a value it cannot parse
                            ' leaves the colour black instead of failing the whole load.
                            Me.BackColor = ColorTranslator.FromHtml(Data("backcolor").ToString)
                        Catch ex As Exception
                            Me.BackColor = Color.Black
                        End Try
                    End If
                    If Data.ContainsKey("bordercolor") Then
                        Try
                            Me.BorderColor = ColorTranslator.FromHtml(Data("bordercolor").ToString)
                        Catch ex As Exception
                            Me.BorderColor = Color.Black
                        End Try
                    End If
                    If Data.ContainsKey("bordersize") Then
                        Me.BorderSize = Data("bordersize")
                    End If
                    If RectProperties.ContainsKey("rect") Then
                        ' Needs x, y, width and height under rect, e.g.
                        ' {"x":10,"y":20,"width":100,"height":50} gives Rect (10, 20, 100, 50),
                        ' which the canvas also uses for hit-testing and overlays.
                        Me.Size = New Drawing.Size(RectProperties.Item("rect")("width"), RectProperties.Item("rect")("height"))
                        Me.Location = New Drawing.Point(RectProperties.Item("rect")("x"), RectProperties.Item("rect")("y"))
                        If RectProperties.ContainsKey("editable") Then
                            Me.Editable = RectProperties.Item("editable")
                        End If
                        If RectProperties.ContainsKey("visible") Then
                            Me.Visible = RectProperties.Item("visible")
                        End If
                    End If
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Public Overrides Function RenderElement(ByRef CanvasContextHandler As Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
            Using BackColorBrush As New SolidBrush(Me.BackColor)
                Using BorderColorPen As New Pen(Me.BorderColor, Me.BorderSize)
                    CanvasContextHandler.FillRectangle(BackColorBrush, Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
                    ' The fill always happens; the outline goes on top only for a positive width,
                    ' with the pen centred on the rectangle's edge.
                    If Me.BorderSize > 0 Then
                        CanvasContextHandler.DrawRectangle(BorderColorPen, Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
                    End If
                End Using
            End Using
            Return True
        End Function

    End Class
End Namespace
