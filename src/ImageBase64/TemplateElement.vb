' Base type for each drawable template item, holding the position, size and flags the canvas uses
' to paint, hit-test and overlay it. Subclasses supply Type, RenderElement and OpenConfigDialog,
' and extend SetData after calling this version.
Imports System.Drawing.Imaging

Namespace ImageBase64
    Partial Public MustInherit Class TemplateElement
        Implements iTemplateElement

        Public MustOverride ReadOnly Property Type As ElementType Implements iTemplateElement.Type

        Public MustOverride Function OpenConfigDialog() As DialogResult Implements iTemplateElement.OpenConfigDialog
        Public Overridable Property Location As Point Implements iTemplateElement.Location
        Public Overridable Property Size As Size
        Public Overridable Property Editable As Boolean = False Implements iTemplateElement.Editable
        Public Overridable Property Visible As Boolean = True Implements iTemplateElement.Visible
        Public Overridable Property IsSelected As Boolean = False

        Public ReadOnly Property Rect As Rectangle Implements iTemplateElement.Rect
            Get
                ' Built fresh from Location and Size on every read, so changing either also moves
                ' the hit-test area.
                Return New Rectangle(Me.Location, Me.Size)
            End Get
        End Property

        Public MustOverride Function RenderElement(ByRef CanvasContextHandler As Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean Implements iTemplateElement.RenderElement

        Public Overridable Function SetData(Data As Object) As Boolean Implements iTemplateElement.SetData
            ' Data is late-bound: any object with ContainsKey and a string indexer, such as a
            ' parsed JSON object, works; absent keys keep the current values.
            If Data.ContainsKey("editable") Then
                Me.Editable = Data("editable")
            End If
            If Data.ContainsKey("visible") Then
                Me.Visible = Data("visible")
            End If
            Return True
        End Function

        ''' <summary>
        ''' Unknown is 0, the default value of an unset ElementType.
        ''' </summary>
        Enum ElementType
            Unknown = 0
            Text = 1
            ImageString = 2
            Image = 3
            QrText = 4
            QrVcard = 5
            Rectangle = 6
        End Enum

    End Class
End Namespace
