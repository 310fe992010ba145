' Shows a strip of page buttons along one edge and a panel holding the pages, arranged by
' TabAlign. Pages is a binding list, and each change to it runs UpdatePageView, which moves pages
' into or out of the content panel and sizes the strip and the panel. Every child added to or
' removed from the content panel, or from the control itself, rebuilds the buttons through
' DisplayButtons, so the buttons follow the panel's children rather than the list. Handle creation
' runs both, buttons first.
Option Strict On
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace ImageBase64
Public Class TabPanel
    Inherits System.Windows.Forms.Control
    ''' <summary>
    ''' Disabled hides the strip and gives the whole area to the pages. The other values name the
    ''' edge that holds the 30 pixel strip.
    ''' </summary>
    Enum TabMode
        Up
        Down
        Left
        Right
        Disabled
    End Enum

    ''' <summary>
    ''' The list instance never changes, so the handlers attached in the constructor stay in effect.
    ''' Adding, removing or resetting items raises ListChanged, which reruns the layout.
    ''' </summary>
    <Description("A list of pages."), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    ReadOnly Property Pages As BindingList(Of TabPanelPage)
        Get
            Return _Pages
        End Get
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    ReadOnly Property ContentContainer As System.Windows.Forms.Panel
        Get
            Return _ContentContainer
        End Get
    End Property

    Protected Overloads Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Buttons are built before the layout pass, so their height is the strip's height at that
    ''' moment.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        Debug.WriteLine("TabPanel: OnHandleCreated")
        Me.DisplayButtons()
        Me.UpdatePageView()
        MyBase.OnHandleCreated(e)
    End Sub

    ''' <summary>
    ''' Nothing is drawn, and since MyBase.OnPaint is not called, Paint handlers attached to this
    ''' control are not raised.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        Debug.WriteLine("TabPanel: OnControlAdded " & e.Control.Name)
        MyBase.OnControlAdded(e)
    End Sub

    Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
        Debug.WriteLine("TabPanel: OnControlRemoved " & e.Control.Name)
        Me.DisplayButtons()
        MyBase.OnControlRemoved(e)
    End Sub

    Protected Overrides Sub OnInvalidated(e As InvalidateEventArgs)
        MyBase.OnInvalidated(e)
    End Sub

    ''' <summary>
    ''' The default is Up, the enum's first value. The setter only stores the value, so the layout
    ''' changes at the next UpdatePageView, on a list change or on handle creation.
    ''' </summary>
    Private _TabAlign As TabMode
    Public Property TabAlign As TabMode
        Get
            Return _TabAlign
        End Get
        Set(value As TabMode)
            _TabAlign = value
        End Set
    End Property
    Private ButtonContainer As System.Windows.Forms.Panel      'Container for the buttons
    Private _ContentContainer As System.Windows.Forms.Panel     'container for the pages

    'PageBuffer
    Private _Pages As BindingList(Of TabPanelPage)

    ''' <summary>
    ''' The content panel is created before InitializeComponents because adding each panel raises
    ''' ControlAdded, and its handler calls DisplayButtons, which reads both panels.
    ''' </summary>
    Public Sub New()
        Me._ContentContainer = New System.Windows.Forms.Panel
        Me._Pages = New BindingList(Of TabPanelPage)
        Me.InitializeComponents()
        Me.RegisterHandlers()
    End Sub
    Private Sub InitializeComponents()
        Debug.WriteLine("TabPanel: InitializeComponents")
        Me.ButtonContainer = New System.Windows.Forms.Panel
        With Me.ButtonContainer
            .BorderStyle = BorderStyle.FixedSingle
        End With
        With Me._ContentContainer
            .BorderStyle = BorderStyle.FixedSingle
        End With
        Me.Controls.Add(Me.ButtonContainer)
        Me.Controls.Add(Me._ContentContainer)
    End Sub
    ''' <summary>
    ''' Places the strip, syncs the panel's pages with the list, then sizes the page area. In a
    ''' 400x300 control with Up, the strip is at (0,0) and 400x30, and the pages are at (0,30) and
    ''' 400x270. With Right, the strip is at (370,0) and 30x300, and the pages are at (0,0) and
    ''' 370x300.
    ''' </summary>
    Private Sub UpdatePageView()
        Select Case Me.TabAlign
            Case TabMode.Disabled
                With Me.ButtonContainer
                    ' The hidden strip is also shrunk to 1x1 and moved off the visible area.
                    .Location = New Point(-2, -2)
                    .Size = New Size(1, 1)
                    .Visible = False
                End With
            Case TabMode.Up
                With Me.ButtonContainer
                    .Location = New Point(0, 0)
                    .Size = New Size(Me.Width, 30)
                    .Visible = True
                End With
            Case TabMode.Down
                With Me.ButtonContainer
                    .Location = New Point(0, Me.Height - 30)
                    .Size = New Size(Me.Width, 30)
                    .Visible = True
                End With
            Case TabMode.Left
                With Me.ButtonContainer
                    .Location = New Point(0, 0)
                    .Size = New Size(30, Me.Height)
                    .Visible = True
                End With
            Case TabMode.Right
                With Me.ButtonContainer
                    .Location = New Point(Me.Width - 30, 0)
                    .Size = New Size(30, Me.Height)
                    .Visible = True
                End With
        End Select
        ' A page taken out of the list leaves the page area too.
        For Each Pg As TabPanelPage In Me._ContentContainer.Controls.OfType(Of TabPanelPage).ToList()
            If Not Me._Pages.Contains(Pg) Then Me._ContentContainer.Controls.Remove(Pg)
        Next
        ' With an empty list, the panel keeps its last position and size.
        If Me._Pages.Count > 0 Then
            'Add found pages into the controlls
            For Each Pg As TabPanelPage In Me._Pages
                ' The Contains check keeps a page from being added twice. Each real add raises
                ' ContentAdded and rebuilds the buttons.
                If Not Me._ContentContainer.Controls.Contains(Pg) Then Me._ContentContainer.Controls.Add(Pg)
            Next
            Dim tempLoc As Point
            Dim tempSize As Size
            Select Case Me.TabAlign
                Case TabMode.Disabled
                    tempLoc = New Point(0, 0)
                    tempSize = New Size(Me.Width, Me.Height)
                Case TabMode.Up
                    tempLoc = New Point(0, 30)
                    tempSize = New Size(Me.Width, Me.Height - 30)
                Case TabMode.Down
                    tempLoc = New Point(0, 0)
                    tempSize = New Size(Me.Width, Me.Height - 30)
                Case TabMode.Left
                    tempLoc = New Point(30, 0)
                    tempSize = New Size(Me.Width - 30, Me.Height)
                Case TabMode.Right
                    tempLoc = New Point(0, 0)
                    tempSize = New Size(Me.Width - 30, Me.Height)
            End Select
            ' The pages fill the container, which takes the page area.
            With Me._ContentContainer
                .Location = tempLoc
                .Size = tempSize
            End With
        End If
    End Sub
    ''' <summary>
    ''' The list events drive layout and the content panel events drive the buttons. AddingNew only
    ''' logs.
    ''' </summary>
    Private Sub RegisterHandlers()
        AddHandler Me._Pages.ListChanged, AddressOf Me.ListChanged
        AddHandler Me._Pages.AddingNew, AddressOf Me.AddNew
        AddHandler Me._ContentContainer.ControlAdded, AddressOf Me.ContentAdded
        AddHandler Me._ContentContainer.ControlRemoved, AddressOf Me.ContentRemoved
    End Sub

    ''' <summary>
    ''' No NewObject is supplied, so BindingList creates the new page through TabPanelPage's
    ''' parameterless constructor.
    ''' </summary>
    Private Sub AddNew(ByVal sender As Object, ByVal e As AddingNewEventArgs)
        Debug.WriteLine("TabPanel: New page")
    End Sub
    Private Sub ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        Debug.WriteLine("TabPanel: Pages updated")
        UpdatePageView()
    End Sub

    ''' <summary>
    ''' Makes one button per direct child of the content panel whose exact type is TabPanelPage, so
    ''' subclasses are skipped. The button shows the page's Text. Buttons are 90 pixels wide and
    ''' laid in a row, so the third page's button sits at x=180. Their height matches the strip's
    ''' current height.
    ''' </summary>
    Private Sub DisplayButtons()
        Debug.WriteLine("TabPanel: DisplayButtons")
        Dim ButtonJump As Integer = 0
        ' Suspending layout avoids a layout pass for each button added. Clear drops the previous
        ' set before rebuilding.
        Me.ButtonContainer.SuspendLayout()
        Me.ButtonContainer.Controls.Clear()
        For Each Pg As Control In Me._ContentContainer.Controls
            If Pg.GetType Is GetType(TabPanelPage) Then
                Dim newbutton As New System.Windows.Forms.Button
                With newbutton
                    .Text = Pg.Text
                    .Size = New Size(90, Me.ButtonContainer.Height)
                    .Location = New Point(90 * ButtonJump, 0)
                End With
                ButtonJump += 1
                Me.ButtonContainer.Controls.Add(newbutton)
            End If
        Next

        Me.ButtonContainer.ResumeLayout(True)
        If Me.IsHandleCreated Then
        End If
    End Sub
    Private Sub MeControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlRemoved

    End Sub

    ''' <summary>
    ''' Runs for controls added directly to this control, including the two panels added in
    ''' InitializeComponents.
    ''' </summary>
    Private Sub MeControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlAdded
        Debug.WriteLine("TabPanel: ControlAdded " & e.Control.Name)
        Me.DisplayButtons()
    End Sub

    Private Sub ContentAdded(sender As Object, e As ControlEventArgs)
        Debug.WriteLine("TabPanel: ContentAdded " & e.Control.Name)
        Me.DisplayButtons()
    End Sub

    ''' <summary>
    ''' Runs when UpdatePageView takes out a page that left the list, and for any other child
    ''' removed from the panel.
    ''' </summary>
    Private Sub ContentRemoved(sender As Object, e As ControlEventArgs)
        Debug.WriteLine("TabPanel: ControlRemoved " & e.Control.Name)
        Debug.WriteLine("Pages: " & _Pages.Count)
        Me.DisplayButtons()
    End Sub

    Private Sub MyBase_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles MyBase.ControlAdded

    End Sub

    Private Sub TabPanel_HandleCreated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Debug.WriteLine("TabPanel: Pages: " & Me.Pages.Count)

    End Sub
End Class

''' <summary>
''' ParentControlDesigner lets the designer place child controls on a page. Because every page docks
''' with Fill, pages in the same panel cover the same area and overlap by z-order.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design")>
Public Class TabPanelPage
    Inherits System.Windows.Forms.Control

    Public Sub New()
        MyBase.New()
        Me.Dock = DockStyle.Fill
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
    End Sub

    Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
        MyBase.OnControlRemoved(e)
    End Sub

    Protected Overrides Sub OnInvalidated(e As InvalidateEventArgs)
        MyBase.OnInvalidated(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Inset alignment keeps the 2 pixel red border inside the bounds, so the right and bottom
        ' edges stay visible.
        Using RectPen As New Pen(Brushes.Red, 2) With {.Alignment = Drawing2D.PenAlignment.Inset}
            e.Graphics.DrawRectangle(pen:=RectPen, rect:=New Rectangle(0, 0, Me.Width, Me.Height))
        End Using
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
