Imports System.IO
Imports PriteMex.UI.Controls
Imports PriteMex.UI.Objects

Namespace PriteMex.UI

    ''' <summary>
    ''' Skinned window. The system frame is switched off and the form draws its own title bar in the
    ''' top padding, in ResourcesProvider's colours: one button per registered menu or action, the
    ''' caption, and a close button. Dragging the title bar moves the window. Dropped files that pass
    ''' DragAndDropFileFilter reach DragAndDropFilesDropped before the DragDrop event is raised.
    ''' </summary>
    Public Class WinSkinV2MkII
        Inherits Form

        Private prop_FormBorderStyle As FormBorderStyle = FormBorderStyle.Sizable
        Private ReadOnly TitlebarButtons As New List(Of FlatButton)
        Private ReadOnly CloseButton As New FlatButton
        Private ReadOnly ButtonTips As New ToolTip
        Private IsDragging As Boolean = False
        Private DragOrigin As Point

        Public Sub New()
            MyBase.FormBorderStyle = FormBorderStyle.None
            DoubleBuffered = True
            BackColor = ResourcesProvider.Colors("form_normal_backcolor")
            ForeColor = ResourcesProvider.Colors("form_normal_forecolor")
            With CloseButton
                .Text = "X"
                .AddedBy = FlatButton.AddMode.System
                .TabStop = False
            End With
            AddHandler CloseButton.Click, Sub() Close()
            ' The tooltip text exists once the button's colours have initialized ResourcesProvider.
            ButtonTips.SetToolTip(CloseButton, ResourcesProvider.Strings("windowbutton_close_tooltip"))
            Controls.Add(CloseButton)
        End Sub

#Region "Properties"

        Public Property TitleBarHeightBig As Integer = 30
        Public Property TitleBarHeightSmall As Integer = 24
        Public Property BorderSize As Integer = 1

        ''' <summary>
        ''' The style is only stored: it picks the title bar height, while the system frame stays
        ''' off. None has no title bar.
        ''' </summary>
        Public Shadows Property FormBorderStyle As FormBorderStyle
            Get
                Return prop_FormBorderStyle
            End Get
            Set(value As FormBorderStyle)
                prop_FormBorderStyle = value
                PerformLayout()
            End Set
        End Property

        Protected ReadOnly Property TitleBarHeight As Integer
            Get
                Select Case prop_FormBorderStyle
                    Case FormBorderStyle.None
                        Return 0
                    Case FormBorderStyle.FixedToolWindow, FormBorderStyle.SizableToolWindow
                        Return TitleBarHeightSmall
                    Case Else
                        Return TitleBarHeightBig
                End Select
            End Get
        End Property

        Public Property DragAndDropEnabled As Boolean
            Get
                Return AllowDrop
            End Get
            Set(value As Boolean)
                AllowDrop = value
            End Set
        End Property

        ''' <summary>
        ''' Extensions with their dot, such as ".json". An empty list accepts every file.
        ''' </summary>
        Public ReadOnly Property DragAndDropFileFilter As New List(Of String)
        Public Property DragAndDropMultiSelectionDrop As Boolean = True
        Public ReadOnly Property DragAndDropFilesDropped As New List(Of DropData)

#End Region

#Region "Title bar"

        ''' <summary>
        ''' One title-bar button per menu name; each entry is an item of its drop-down.
        ''' </summary>
        Public Sub RegisterTitlebarMenuEntry(Menu As String, Entry As String, Action As Action)
            Dim MenuButton As FlatButton = TitlebarButtons.Find(Function(b) b.Text = Menu AndAlso b.Menu.Items.Count > 0)
            If MenuButton Is Nothing Then MenuButton = AddTitlebarButton(Menu)
            MenuButton.RegisterMenuItem(Entry, Action)
        End Sub

        Public Sub RegisterTitlebarButton(Name As String, Action As Action)
            AddHandler AddTitlebarButton(Name).Click, Sub() Action.Invoke()
        End Sub

        Private Function AddTitlebarButton(Name As String) As FlatButton
            Dim NewButton As New FlatButton With {.Text = Name, .AddedBy = FlatButton.AddMode.Generated, .TabStop = False}
            TitlebarButtons.Add(NewButton)
            Controls.Add(NewButton)
            PerformLayout()
            Return NewButton
        End Function

        ''' <summary>
        ''' Buttons run left to right from the border, the close button sits at the right end.
        ''' </summary>
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim ButtonHeight As Integer = Math.Max(TitleBarHeight - BorderSize, 0)
            Dim NextLeft As Integer = BorderSize
            For Each TitleButton As FlatButton In TitlebarButtons
                TitleButton.Visible = ButtonHeight > 0
                TitleButton.Bounds = New Rectangle(NextLeft, BorderSize, TextRenderer.MeasureText(TitleButton.Text, TitleButton.Font).Width + 16, ButtonHeight)
                NextLeft = TitleButton.Right
            Next
            CloseButton.Visible = ButtonHeight > 0
            CloseButton.Bounds = New Rectangle(ClientSize.Width - BorderSize - ButtonHeight - 8, BorderSize, ButtonHeight + 8, ButtonHeight)
            Invalidate()
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If TitleBarHeight > 0 Then
                Dim State As String = If(Enabled, "normal", "disabled")
                Using TitleBrush As New SolidBrush(ResourcesProvider.Colors("titlebar_" & State & "_backcolor"))
                    e.Graphics.FillRectangle(TitleBrush, 0, 0, ClientSize.Width, TitleBarHeight)
                End Using
                Dim CaptionLeft As Integer = If(TitlebarButtons.Count > 0, TitlebarButtons.Last.Right, BorderSize) + 6
                Dim CaptionArea As New Rectangle(CaptionLeft, 0, CloseButton.Left - CaptionLeft, TitleBarHeight)
                TextRenderer.DrawText(e.Graphics, Text, Font, CaptionArea, ResourcesProvider.Colors("titlebar_" & State & "_forecolor"), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
            If BorderSize > 0 Then
                Using BorderPen As New Pen(ResourcesProvider.Colors("titlebar_normal_backcolor"), BorderSize) With {.Alignment = Drawing2D.PenAlignment.Inset}
                    e.Graphics.DrawRectangle(BorderPen, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso e.Y < TitleBarHeight Then
                IsDragging = True
                DragOrigin = e.Location
            End If
        End Sub

        ''' <summary>
        ''' The window follows the pointer, so the point grabbed stays under it.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If IsDragging Then Location = New Point(Location.X + e.X - DragOrigin.X, Location.Y + e.Y - DragOrigin.Y)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            IsDragging = False
        End Sub

#End Region

#Region "Drag and drop"

        ''' <summary>
        ''' Returns the dropped files, or Nothing when the drop holds no files, more than one file
        ''' while DragAndDropMultiSelectionDrop is off, or a file the filter refuses.
        ''' </summary>
        Private Function GetAcceptedFiles(Data As IDataObject) As String()
            If Data Is Nothing OrElse Not Data.GetDataPresent(DataFormats.FileDrop) Then Return Nothing
            Dim Files As String() = CType(Data.GetData(DataFormats.FileDrop), String())
            If Files Is Nothing OrElse Files.Length = 0 Then Return Nothing
            If Not DragAndDropMultiSelectionDrop AndAlso Files.Length > 1 Then Return Nothing
            If DragAndDropFileFilter.Count > 0 AndAlso Not Files.All(Function(f) DragAndDropFileFilter.Contains(Path.GetExtension(f), StringComparer.OrdinalIgnoreCase)) Then Return Nothing
            Return Files
        End Function

        Private Sub ShowDropEffect(e As DragEventArgs)
            e.Effect = If(GetAcceptedFiles(e.Data) Is Nothing, DragDropEffects.None, DragDropEffects.Copy)
        End Sub

        Protected Overrides Sub OnDragEnter(e As DragEventArgs)
            ShowDropEffect(e)
            MyBase.OnDragEnter(e)
        End Sub

        Protected Overrides Sub OnDragOver(e As DragEventArgs)
            ShowDropEffect(e)
            MyBase.OnDragOver(e)
        End Sub

        ''' <summary>
        ''' A refused drop leaves DragAndDropFilesDropped empty and raises no DragDrop event.
        ''' </summary>
        Protected Overrides Sub OnDragDrop(e As DragEventArgs)
            DragAndDropFilesDropped.Clear()
            Dim Files As String() = GetAcceptedFiles(e.Data)
            If Files Is Nothing Then Return
            For Each FileName As String In Files
                DragAndDropFilesDropped.Add(New DropData(FileName, If(Directory.Exists(FileName), DropData.DropType.Folder, DropData.DropType.File)))
            Next
            MyBase.OnDragDrop(e)
        End Sub

#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then ButtonTips.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
