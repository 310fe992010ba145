' Describes an element that can be placed, configured through a dialog, given data and drawn onto
' a Graphics surface.
Imports System.Drawing
Imports System.Windows.Forms

Namespace ImageBase64
Public Interface iTemplateElement

    Property Location As Point

    ReadOnly Property Rect As Rectangle
    ReadOnly Property Type As TemplateElement.ElementType
    Property Editable As Boolean
    Property Visible As Boolean

    Function OpenConfigDialog() As DialogResult
    ''' <summary>
    ''' Messages defaults to Nothing, so callers may leave it out.
    ''' </summary>
    Function RenderElement(ByRef CanvasContextHandler As Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean

    Function SetData(Data As Object) As Boolean

End Interface
End Namespace
