' Encodes contact fields as vCard text instead of free text. SetData fills the fields and the rect
' from JSON-like data. RenderElement assembles the card from whichever fields are non-empty,
' stores it in the base class's Text and lets the base class draw the code. The private Text
' declared here hides the inherited one from callers using this type, and rendering writes the
' content through MyBase.Text.
Imports System.Drawing
Imports Newtonsoft.Json.Linq

Namespace ImageBase64
Public Class QRvCardTemplate
    Inherits ImageBase64.QRCodeTemplate
    Private Property Text As String

    Public Property Name As String
    Public Property Email As String
    Public Property Phone As String
    Public Property Address As String
    Public Property Organization As String

    Public Sub New()

    End Sub

    Public Overloads Overrides Function OpenConfigDialog() As System.Windows.Forms.DialogResult
        Using ce As New vCardEditor
            Return ce.ShowDialog(Me)
        End Using
    End Function
    ''' <summary>
    ''' The base SetData runs first, but its result is ignored, so data without a text key is still
    ''' accepted here. Rect is required instead, and each contact field is overwritten only when its
    ''' key is present.
    ''' </summary>
    Public Overrides Function SetData(ByVal Data As Object) As Boolean
        MyBase.SetData(Data)
        If Not Data.ContainsKey("rect") Then
            Return False
        Else
            If Data.ContainsKey("name") Then
                Me.Name = CType(Data("name"), String)
            End If
            If Data.ContainsKey("email") Then
                Me.Email = CType(Data("email"), String)
            End If
            If Data.ContainsKey("phone") Then
                Me.Phone = CType(Data("phone"), String)
            End If
            If Data.ContainsKey("address") Then
                Me.Address = CType(Data("address"), String)
            End If
            If Data.ContainsKey("organization") Then
                Me.Organization = CType(Data("organization"), String)
            End If
            Me.Size = New Size(CType(CType(Data("rect"), JObject)("width"), Integer), CType(CType(Data("rect"), JObject)("height"), Integer))
            Me.Location = New Point(CType(CType(Data("rect"), JObject)("x"), Integer), CType(CType(Data("rect"), JObject)("y"), Integer))
            Return True
        End If
    End Function
    Public Overrides Function RenderElement(ByRef CanvasContextHandler As Drawing.Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
        ' Lines end with a bare line feed and empty fields are left out. With only Name A and
        ' Phone 123 set, the lines are BEGIN:VCARD, VERSION:2.1, N:A, TEL:123 and END:VCARD.
        Dim vCardData As String = "BEGIN:VCARD" & ControlChars.Lf
        vCardData &= "VERSION:2.1" & ControlChars.Lf
        vCardData &= If(String.IsNullOrEmpty(Me.Name), "", "N:" & Me.Name & ControlChars.Lf)
        vCardData &= If(String.IsNullOrEmpty(Me.Address), "", "ADR:" & Me.Address & ControlChars.Lf)
        vCardData &= If(String.IsNullOrEmpty(Me.Email), "", "EMAIL:" & Me.Email & ControlChars.Lf)
        vCardData &= If(String.IsNullOrEmpty(Me.Organization), "", "ORG:" & Me.Organization & ControlChars.Lf)
        vCardData &= If(String.IsNullOrEmpty(Me.Phone), "", "TEL:" & Me.Phone & ControlChars.Lf)
        vCardData &= "END:VCARD"


        MyBase.Text = vCardData
        ' Messages is not passed on, so the base call gets its default of Nothing.
        Return MyBase.RenderElement(CanvasContextHandler)
    End Function
End Class
End Namespace
