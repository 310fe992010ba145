' Composes a list of template elements into one bitmap of a fixed size and maps clicks back to
' elements. GetBitmap paints the background, an optional frame and debug marker, then each visible
' element in list order, with translucent overlays on editable ones. SelectElement and
' GetElementEditor share the elements' IsSelected flag: they clear it everywhere and set it on the
' first editable, visible element under the point, which the next GetBitmap shows in red.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace ImageBase64
    Public Class TemplateCanvas
        Public Property Title As String
        Public Property BackgroundColor As Color = Color.White
        Public Property BorderSize As Integer = 0
        ''' <summary>
        ''' Set only by the constructors; a zero or negative size is accepted here and rejected
        ''' later by GetBitmap.
        ''' </summary>
        Public ReadOnly Property Size As Size
        Public Property ShowEditableBorders As Boolean = True

        Public Sub New(Size As Size)
            Me.Size = Size
        End Sub

        Public Sub New(Width As Integer, Height As Integer)
            Me.Size = New Size(Width, Height)
        End Sub

        Public Property DebugGraphics As Boolean = False
        Public Property DebugLastPoint As Point = New Point(0, 0)

        Public Function GetBitmap(Elements As List(Of TemplateElement), Optional ByRef Messages As List(Of String) = Nothing) As Bitmap

            ' Checked before allocation, since a Bitmap cannot be built with a non-positive
            ' dimension.
            If Me.Size.Width <= 0 Or Me.Size.Height <= 0 Then
                Throw New CanvasSizeInvalid
            End If

            Dim ProperBitmap As New Bitmap(Me.Size.Width, Me.Size.Height)

            Using GraphicsContext As Graphics = Graphics.FromImage(ProperBitmap)

                ' Alpha 63 and 127 of 255 give roughly quarter- and half-opaque tints, so element
                ' content stays visible underneath.
                Using SelectionAreaBrush As New SolidBrush(Color.FromArgb(63, Color.Red))
                    Using SelectionAreaBorderPen As New Pen(Color.FromArgb(127, Color.Red))
                        Using ContainerAreaBrush As New SolidBrush(Color.FromArgb(63, Color.Fuchsia))
                            Using ContainerAreaBorderPen As New Pen(Color.FromArgb(127, Color.Fuchsia))

                                GraphicsContext.SmoothingMode = SmoothingMode.AntiAlias
                                GraphicsContext.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                Using BackgroundBrush As New SolidBrush(Me.BackgroundColor)
                                    GraphicsContext.FillRectangle(BackgroundBrush, New Rectangle(0, 0, Me.Size.Width, Me.Size.Height))
                                End Using

                                ' BorderSize only switches the frame on; it is always a one-pixel
                                ' black line. The right and bottom lines use Width - 1 and Height
                                ' - 1 because pixels count from 0, so on a 200 pixel wide canvas
                                ' the right edge is x = 199.
                                If Me.BorderSize > 0 Then
                                    GraphicsContext.DrawLine(Pens.Black, New Point(0, 0), New Point(Me.Size.Width, 0))
                                    GraphicsContext.DrawLine(Pens.Black, New Point(0, 0), New Point(0, Me.Size.Height))
                                    GraphicsContext.DrawLine(Pens.Black, New Point(Me.Size.Width - 1, 0), New Point(Me.Size.Width - 1, Me.Size.Height - 1))
                                    GraphicsContext.DrawLine(Pens.Black, New Point(0, Me.Size.Height - 1), New Point(Me.Size.Width - 1, Me.Size.Height - 1))
                                End If

                                If Me.DebugGraphics Then
                                    GraphicsContext.DrawEllipse(SelectionAreaBorderPen, New RectangleF(Me.DebugLastPoint.X, Me.DebugLastPoint.Y, 2, 2))
                                End If

                                ' Elements paint in list order, so later ones cover earlier ones,
                                ' and each overlay is drawn right after its element and can itself
                                ' be covered by later elements.
                                For Each Element As TemplateElement In Elements
                                    If Element.Visible Then Element.RenderElement(GraphicsContext, Messages)
                                    If ShowEditableBorders Then
                                        If Element.Editable And Element.Visible Then
                                            If Element.IsSelected Then
                                                GraphicsContext.FillRectangle(SelectionAreaBrush, Element.Rect)
                                                GraphicsContext.DrawRectangle(SelectionAreaBorderPen, Element.Rect)
                                            Else
                                                GraphicsContext.FillRectangle(ContainerAreaBrush, Element.Rect)
                                                GraphicsContext.DrawRectangle(ContainerAreaBorderPen, Element.Rect)
                                            End If
                                        End If
                                    End If
                                Next

                            End Using
                        End Using
                    End Using
                End Using

            End Using

            ' The caller receives and must dispose the bitmap; only the Graphics and drawing tools
            ' are released here.
            Return ProperBitmap
        End Function

        Private Sub ResetSelections(Elements As List(Of TemplateElement))
            For Each Element As TemplateElement In Elements
                Element.IsSelected = False
            Next
        End Sub

        Public Function SelectElement(Elements As List(Of TemplateElement), Position As Point) As Boolean
            ' Clearing every flag first keeps at most one element selected; if nothing is hit, the
            ' result is False and none stays selected.
            ResetSelections(Elements)
            For Each Element As TemplateElement In Elements
                If Element.Editable And Element.Visible Then
                    ' Contains includes the left and top edges but not the right and bottom ones;
                    ' the first match in list order wins, which is the element painted lowest
                    ' where several overlap.
                    If Element.Rect.Contains(Position) Then
                        Element.IsSelected = True
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Same hit test as SelectElement, but returns the element itself, or Nothing when no
        ''' editable, visible element contains the point.
        ''' </summary>
        Public Function GetElementEditor(Elements As List(Of TemplateElement), Position As Point) As TemplateElement
            ResetSelections(Elements)
            For Each Element As TemplateElement In Elements
                If Element.Editable And Element.Visible Then
                    If Element.Rect.Contains(Position) Then
                        Element.IsSelected = True
                        Return Element
                    End If
                End If
            Next
            Return Nothing
        End Function

    End Class
End Namespace
