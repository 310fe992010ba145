' Two owner-drawn WinForms controls. FlatButton keeps an interaction state that its mouse, focus
' and enabled overrides update. OnPaint turns that state into back and fore colors read from
' ResourcesProvider.Colors. When items have been registered on its drop-down menu, a click opens
' the menu instead of raising Click. Switchbox is a two-state control that flips Checked on click
' and draws itself as a checkbox, a sliding switch or a toggle button. On each paint, UpdateView
' works out the layout, optionally resizes the control, picks fixed colors from the
' hover/enabled/checked state and draws the chosen Mode.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms.TextFormatFlags

Namespace PriteMex.UI.Controls

    ''' <summary>
    ''' Flat button whose colors come from resource keys chosen by LastState, with an optional
    ''' drop-down menu that takes over the click.
    ''' </summary>
    Public Class FlatButton : Inherits Button
#Region "Enums"
#Region "State Trigger"
        ''' <summary>
        ''' Interaction states for FlatButton; each value has its own pair of resource color keys in
        ''' OnPaint.
        ''' </summary>
        Private Enum ButtonState As Byte
            Normal
            Hover
            Focused
            Disabled
            Pressed
        End Enum
#End Region

        ''' <summary>
        ''' Stored through AddedBy only; nothing in this class reads it to change behaviour or
        ''' painting.
        ''' </summary>
        Public Enum AddMode As Byte
            System
            Generated
            User
        End Enum
#End Region

#Region "Fields"
        ''' <summary>
        ''' Written by the mouse, focus and enabled overrides and read only by OnPaint, so the last
        ''' event to fire decides the colors.
        ''' </summary>
        Dim LastState As ButtonState = ButtonState.Normal
        Dim prop_TransparencyEnabled As Boolean = False
        Dim prop_BorderSize As Integer = 0
        ''' <summary>
        ''' Created with the button and styled once in InitializeControl; RegisterMenuItem fills it
        ''' and OnClick shows it.
        ''' </summary>
        Dim prop_Menu As New ContextMenuStrip
        Dim prop_AddedBy As AddMode = AddMode.User
#End Region

#Region "Paint"
        ''' <summary>
        ''' Left empty so the base background is not painted; OnPaint either clears the surface
        ''' itself or, in transparency mode, lets the base Button paint.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        End Sub

        ''' <summary>
        ''' Transparency mode keeps the base Button rendering underneath. Otherwise the whole
        ''' surface is cleared to the state back color. Text is then drawn centred in the state fore
        ''' color, and an optional border is added on top.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If TransparencyEnabled Then
                MyBase.OnPaint(e)
            End If

            ' The border color is the hover back color whatever the state; every ButtonState value
            ' has a case below, so both state colors are always assigned.
            Dim stateBackColor As Color, stateForeColor As Color, overlay As Color = ResourcesProvider.Colors("button_hover_backcolor")
            Select Case LastState
                Case ButtonState.Pressed
                    stateBackColor = ResourcesProvider.Colors("button_pressed_backcolor")
                    stateForeColor = ResourcesProvider.Colors("button_pressed_forecolor")
                Case ButtonState.Hover
                    stateBackColor = ResourcesProvider.Colors("button_hover_backcolor")
                    stateForeColor = ResourcesProvider.Colors("button_hover_forecolor")
                Case ButtonState.Normal
                    stateBackColor = ResourcesProvider.Colors("button_normal_backcolor")
                    stateForeColor = ResourcesProvider.Colors("button_normal_forecolor")
                Case ButtonState.Disabled
                    stateBackColor = ResourcesProvider.Colors("button_disabled_backcolor")
                    stateForeColor = ResourcesProvider.Colors("button_disabled_forecolor")
                Case ButtonState.Focused
                    stateBackColor = ResourcesProvider.Colors("button_focus_backcolor")
                    stateForeColor = ResourcesProvider.Colors("button_focus_forecolor")
            End Select

            Using bg As New SolidBrush(overlay)
                ' Inset alignment keeps a wider border stroke inside the control's bounds.
                Using borderPen As New Pen(bg, BorderSize) With {.Alignment = PenAlignment.Inset}
                    With e.Graphics
                        .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                        If Not TransparencyEnabled Then
                            .Clear(stateBackColor)
                        End If
                        ' DisplayRectangle with horizontal and vertical centring places the
                        ' caption in the middle of the client area.
                        TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, Me.DisplayRectangle, stateForeColor, HorizontalCenter Or VerticalCenter)
                        If BorderSize > 0 Then
                            ' A 1-pixel pen draws one pixel past the given width and height, so
                            ' both are reduced by one. For example, Width 100 then strokes columns
                            ' 0 to 99. Thicker pens get the full size and rely on inset alignment.
                            .DrawRectangle(borderPen, New Rectangle(0, 0, Width - If(BorderSize = 1, 1, 0), Height - If(BorderSize = 1, 1, 0)))
                        End If
                    End With
                End Using
            End Using
        End Sub
#End Region

#Region "Mouse Events"
        ''' <summary>
        ''' These overrides only record the new state; the base handlers run first, so any Mouse
        ''' events reach subscribers before LastState changes.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            LastState = ButtonState.Pressed
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            LastState = ButtonState.Hover
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            LastState = ButtonState.Normal
        End Sub

        ''' <summary>
        ''' Re-enters the hover state by calling OnMouseEnter, which also raises MouseEnter again
        ''' after the button is released.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            OnMouseEnter(e)
        End Sub

        ''' <summary>
        ''' Dragging out of the bounds with the left button held while pressed drops back to Normal
        ''' through OnMouseLeave, which also raises MouseLeave.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = Windows.Forms.MouseButtons.Left And Not ClientRectangle.Contains(e.Location) And LastState = ButtonState.Pressed Then
                OnMouseLeave(e)
            End If
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ' Re-enabling always lands on Normal, even if the pointer is over the button.
            LastState = If(Enabled, ButtonState.Normal, ButtonState.Disabled)
        End Sub

        ''' <summary>
        ''' With at least one registered item, the menu opens below the button's bottom-left corner,
        ''' at (0, Height), and Click is not raised; with an empty menu the click behaves as usual.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            If prop_Menu.Items.Count > 0 Then
                prop_Menu.Show(Me, New Point(0, Height))
            Else
                MyBase.OnClick(e)
            End If
        End Sub

#End Region

#Region "Focusing"
        ''' <summary>
        ''' Unlike the mouse handlers, focus changes invalidate explicitly so the focus colors
        ''' appear at once.
        ''' </summary>
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            LastState = ButtonState.Normal
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            LastState = ButtonState.Focused
            Invalidate()
        End Sub
#End Region

#Region "Constructor"
        Public Sub New()
            InitializeControl()
        End Sub

        ''' <summary>
        ''' Menu colors are read from the resource provider once, here in the constructor, and not
        ''' refreshed later.
        ''' </summary>
        Private Sub InitializeControl()
            With prop_Menu
                .LayoutStyle = ToolStripLayoutStyle.Flow
                .RenderMode = ToolStripRenderMode.System
                .BackColor = ResourcesProvider.Colors("titlebar_menu_backcolor")
                .ForeColor = ResourcesProvider.Colors("titlebar_menu_forecolor")
                .AutoClose = True
                .ShowImageMargin = False
                .ShowCheckMargin = False
            End With
        End Sub
#End Region

#Region "Add Tool Item"
        ''' <summary>
        ''' Each call appends a new item, so repeated names give duplicate entries. The item's Click
        ''' runs Action, and a Nothing Action fails only when the item is clicked.
        ''' </summary>
        Public Sub RegisterMenuItem(Name As String, Action As Action)
            Dim nMenu As New ToolStripMenuItem
            With nMenu
                .Text = Name
            End With
            AddHandler nMenu.Click, Sub()
                                        Action.Invoke()
                                    End Sub
            prop_Menu.Items.Add(nMenu)
        End Sub
#End Region

#Region "Properties"
#Region "Context Menu"
        Public ReadOnly Property Menu As ContextMenuStrip
            Get
                Return prop_Menu
            End Get
        End Property
#End Region

#Region "Added By"
        Public Property AddedBy As AddMode
            Get
                Return prop_AddedBy
            End Get
            Set(value As AddMode)
                prop_AddedBy = value
            End Set
        End Property
#End Region

#Region "Border Size"
        ''' <summary>
        ''' Negative values are clamped to 0, which turns the border off; the setter does not
        ''' invalidate, so a new size shows on the next repaint.
        ''' </summary>
        Public Property BorderSize As Integer
            Get
                Return prop_BorderSize
            End Get
            Set(value As Integer)
                If value < 0 Then
                    value = 0
                End If
                prop_BorderSize = value
            End Set
        End Property
#End Region

#Region "Enabled"
        ''' <summary>
        ''' Shadows the base property and repaints only on a real change; code holding the control
        ''' as a plain Button sets MyBase.Enabled directly, and OnEnabledChanged still updates
        ''' LastState.
        ''' </summary>
        Public Shadows Property Enabled As Boolean
            Get
                Return MyBase.Enabled
            End Get
            Set(value As Boolean)
                If Not MyBase.Enabled = value Then
                    MyBase.Enabled = value
                    Invalidate()
                End If
            End Set
        End Property
#End Region

#Region "Transparency Enabled"
        ''' <summary>
        ''' True keeps the base Button painting and skips the clear in OnPaint; a change triggers a
        ''' repaint.
        ''' </summary>
        Public Property TransparencyEnabled As Boolean
            Get
                Return prop_TransparencyEnabled
            End Get
            Set(value As Boolean)
                If Not prop_TransparencyEnabled = value Then
                    prop_TransparencyEnabled = value
                    Invalidate()
                End If
            End Set
        End Property
#End Region

#Region "Hidden Properties"
        ''' <summary>
        ''' Hidden from the designer, IntelliSense and serialization, so flat appearance settings
        ''' are not edited or saved.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Shadows ReadOnly Property FlatAppearance As FlatButtonAppearance
            Get
                Return MyBase.FlatAppearance
            End Get
        End Property

        ''' <summary>
        ''' Reads always return Flat and any assigned value is replaced by Flat, which keeps the
        ''' base in the style OnPaint expects.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Shadows Property FlatStyle As FlatStyle
            Get
                Return Windows.Forms.FlatStyle.Flat
            End Get
            Set(value As FlatStyle)
                MyBase.FlatStyle = Windows.Forms.FlatStyle.Flat
            End Set
        End Property
#End Region

#End Region

    End Class

    ''' <summary>
    ''' Two-state control drawn as a checkbox, toggle switch or toggle button, with colors fixed in
    ''' code rather than read from resources.
    ''' </summary>
    Public Class Switchbox : Inherits Control

#Region "Private Types"
        ''' <summary>
        ''' Only Normal and Hover are ever stored in BoxStatus; Disabled is derived from Enabled
        ''' during painting, and Focused and Pressed are not assigned.
        ''' </summary>
        Private Enum ButtonState As Byte
            Normal
            Hover
            Focused
            Disabled
            Pressed
        End Enum
#End Region

#Region "Enums"
        Public Enum SwitchMode
            Checkbox
            ToggleSwitch
            ToggleButton
        End Enum
#End Region

#Region "Fields"
        ''' <summary>
        ''' BoxPadding is fixed at 4 because no property sets it; it spaces the box from the left
        ''' edge and from the text.
        ''' </summary>
        Dim BoxStatus As ButtonState = ButtonState.Normal,
            prop_BoxPadding As Integer = 4,
            prop_BoxSize As Integer = 20,
            prop_TextAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Dim prop_Autosize As Boolean = False,
            prop_ShowStatusLabel As Boolean = False,
            prop_Checked As Boolean = False
#End Region

#Region "Methods"
        ''' <summary>
        ''' While disabled, the hover state is not changed and the base MouseEnter and MouseLeave
        ''' events are not raised.
        ''' </summary>
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            If Enabled Then
                BoxStatus = ButtonState.Hover
                Invalidate()
                MyBase.OnMouseEnter(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            If Enabled Then
                BoxStatus = ButtonState.Normal
                Invalidate()
                MyBase.OnMouseLeave(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseHover(e As EventArgs)
            If Enabled Then
                MyBase.OnMouseHover(e)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            UpdateView(e)
        End Sub

#Region "UpdateView"
        ''' <summary>
        ''' Runs on every paint. It measures the text, places the box, optionally resizes the
        ''' control, maps TextAlign to TextFormatFlags, picks colors and then draws the current
        ''' Mode. The small font it creates is disposed in the Finally block.
        ''' </summary>
        Private Sub UpdateView(e As PaintEventArgs)
            Dim boxArea As Rectangle,
                boxSizes As Size,
                totalSize As Size,
                BGState As ButtonState = ButtonState.Normal,
                overlay As Color,
                ForeColor As Color,
                boxBackColor As Color,
                textAlignEx As TextFormatFlags,
                borderSize As Integer = 3,
                fontsizeSmall As New Font("Arial", 8, FontStyle.Regular)
            ' The box is vertically centred; VB "/" divides as floating point and the result is
            ' rounded to Integer. For Height 30 and BoxSize 20, Y = 15 - 10 = 5, and for Height
            ' 25, Y = 2.5, which rounds to 2.
            Try
                'Box placement
                Select Case Mode
                    Case SwitchMode.Checkbox
                        boxSizes = TextRenderer.MeasureText(e.Graphics, Text, fontsizeSmall)
                        boxArea = New Rectangle(prop_BoxPadding, (Height / 2) - (prop_BoxSize / 2), prop_BoxSize, prop_BoxSize)
                    Case SwitchMode.ToggleButton
                        boxSizes = TextRenderer.MeasureText(e.Graphics, Text, fontsizeSmall)
                        ' Width is the text width measured in the 8-point Arial font plus padding
                        ' on both sides.
                        boxArea = New Rectangle(prop_BoxPadding, (Height / 2) - (prop_BoxSize / 2), boxSizes.Width + (prop_BoxPadding * 2), prop_BoxSize)
                    Case SwitchMode.ToggleSwitch
                        boxSizes = TextRenderer.MeasureText(e.Graphics, Text, fontsizeSmall)
                        ' The switch track is two boxes wide, so BoxSize 20 gives a 40-pixel
                        ' track.
                        boxArea = New Rectangle(prop_BoxPadding, (Height / 2) - (prop_BoxSize / 2), prop_BoxSize + prop_BoxSize, prop_BoxSize)
                End Select
                ' With defaults in ToggleSwitch mode this is (40 + text width + 12) by (20 + 8 =
                ' 28).
                totalSize = New Size(boxArea.Width + boxSizes.Width + (prop_BoxPadding * 3), boxArea.Height + (prop_BoxPadding * 2))
                ' Comparing first means a paint whose size already matches does not resize the
                ' control again.
                If prop_Autosize AndAlso Size <> totalSize Then
                    Size = totalSize
                End If
                'Text placement
                Select Case prop_TextAlign
                    ' Maps each ContentAlignment to the matching TextFormatFlags; TopLeft needs no
                    ' flags, so Default is used.
                    Case ContentAlignment.TopLeft
                        textAlignEx = TextFormatFlags.Default
                    Case ContentAlignment.TopCenter
                        textAlignEx = TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.TopRight
                        textAlignEx = TextFormatFlags.Right
                    Case ContentAlignment.MiddleLeft
                        textAlignEx = TextFormatFlags.VerticalCenter
                    Case ContentAlignment.MiddleCenter
                        textAlignEx = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
                    Case ContentAlignment.MiddleRight
                        textAlignEx = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                    Case ContentAlignment.BottomLeft
                        textAlignEx = TextFormatFlags.Bottom
                    Case ContentAlignment.BottomCenter
                        textAlignEx = TextFormatFlags.Bottom Or TextFormatFlags.HorizontalCenter
                    Case ContentAlignment.BottomRight
                        textAlignEx = TextFormatFlags.Bottom Or TextFormatFlags.Right
                End Select
                'Set Button State
                If Not Enabled Then
                    BGState = ButtonState.Disabled
                Else
                    BGState = BoxStatus
                End If
                'And find proper color
                Select Case BGState
                    ' Checked uses a red box in both normal and hover states; when disabled,
                    ' Checked is ignored and everything is drawn in dim greys.
                    Case ButtonState.Normal
                        If Checked Then
                            overlay = Color.FromArgb(204, 0, 0)
                            boxBackColor = Color.FromArgb(204, 0, 0)
                            ForeColor = Color.FromArgb(217, 217, 217)
                        Else
                            overlay = Color.FromArgb(33, 33, 33)
                            boxBackColor = Color.FromArgb(77, 77, 77)
                            ForeColor = Color.FromArgb(179, 179, 179)
                        End If
                    Case ButtonState.Hover
                        If Checked Then
                            overlay = Color.FromArgb(33, 33, 33)
                            boxBackColor = Color.FromArgb(204, 0, 0)
                            ForeColor = Color.FromArgb(217, 217, 217)
                        Else
                            overlay = Color.FromArgb(33, 33, 33)
                            boxBackColor = Color.FromArgb(179, 179, 179)
                            ForeColor = Color.FromArgb(179, 179, 179)
                        End If
                    Case ButtonState.Disabled
                        overlay = Color.FromArgb(46, 46, 46)
                        boxBackColor = Color.FromArgb(77, 77, 77)
                        ForeColor = Color.FromArgb(77, 77, 77)
                End Select
                Select Case Mode
                    Case SwitchMode.Checkbox
                        ' The box is filled first, then outlined with a 3-pixel inset pen so the
                        ' border stays inside the box.
                        Using brh As New SolidBrush(overlay)
                            Using ptn As Pen = New Pen(boxBackColor, borderSize) With {.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset}
                                e.Graphics.FillRectangle(brh, boxArea)
                                e.Graphics.DrawRectangle(ptn, boxArea)
                                If Checked Then
                                    ' The check glyph's point size is half the box size, so
                                    ' BoxSize 20 gives a 10-point mark centred in the box.
                                    Using checkFont As New Font("Arial", CSng(prop_BoxSize / 2), FontStyle.Regular)
                                        TextRenderer.DrawText(e.Graphics, ChrW(&H2714), checkFont, boxArea, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                                    End Using
                                End If
                                ' The label starts one padding past the box; with defaults that is
                                ' 4 + 20 + 4 = 28 pixels from the left.
                                Dim textBox As New Rectangle(boxArea.X + boxArea.Width + prop_BoxPadding, 0, (Width - prop_BoxPadding) + prop_BoxSize + prop_BoxPadding, Height)
                                TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, textBox, Me.ForeColor, textAlignEx)
                            End Using
                        End Using
                    Case SwitchMode.ToggleSwitch
                        Using brh As New SolidBrush(overlay), brp As New SolidBrush(ForeColor)
                            Using ptn As Pen = New Pen(boxBackColor, borderSize) With {.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset}
                                Dim buttonSwitch As Rectangle
                                ' With the default box this gives btSPad = 5 and a 10-pixel knob.
                                ' The knob's Y of 10 centres it in a track spanning 5 to 25.
                                Dim btSPad As Integer = boxArea.Height / 4, bsSize As Integer = prop_BoxSize / 2
                                If Checked Then
                                    ' Checked pushes the knob to the right end, at X = 4 + (40 -
                                    ' 15) = 29; unchecked places it at 4 + 5 = 9.
                                    buttonSwitch = New Rectangle((prop_BoxPadding + (boxArea.Width - (bsSize + btSPad))), boxArea.Y + btSPad, bsSize, bsSize)
                                Else
                                    buttonSwitch = New Rectangle(prop_BoxPadding + btSPad, boxArea.Y + btSPad, bsSize, bsSize)
                                End If
                                ' Track, then knob, then border, so the outline is drawn over both
                                ' fills.
                                e.Graphics.FillRectangle(brh, boxArea)
                                e.Graphics.FillRectangle(brp, buttonSwitch)
                                e.Graphics.DrawRectangle(ptn, boxArea)
                                If prop_ShowStatusLabel Then
                                    ' The ON/OFF label sits on the side away from the knob.
                                    ' Checked gives X = 4 + 3 = 7 and width 40 - 10 - 4 - 3 = 23,
                                    ' ending just before the knob at 29. Unchecked starts at 9 +
                                    ' 10 + 3 - 4 + 1 = 19.
                                    Dim StatusLabel As New Rectangle(If(Checked, 0 + (prop_BoxPadding + borderSize), (buttonSwitch.X + buttonSwitch.Width) + borderSize - prop_BoxPadding + 1), boxArea.Y, boxArea.Width - buttonSwitch.Width - prop_BoxPadding - borderSize, boxArea.Height)
                                    TextRenderer.DrawText(e.Graphics, If(Checked, "ON", "OFF"), fontsizeSmall, StatusLabel, brp.Color, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                                End If
                                Dim textBox As New Rectangle(boxArea.X + boxArea.Width + prop_BoxPadding, 0, (Width - prop_BoxPadding) + prop_BoxSize + prop_BoxPadding, Height)
                                TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, textBox, Me.ForeColor, textAlignEx)
                            End Using
                        End Using
                    Case SwitchMode.ToggleButton
                        Using brh As New SolidBrush(overlay), brp As New SolidBrush(ForeColor)
                            Using ptn As Pen = New Pen(boxBackColor, borderSize) With {.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset}
                                Dim textSize As Size = TextRenderer.MeasureText(e.Graphics, Text, fontsizeSmall)
                                ' Checked changes only colors in this mode; the caption starts
                                ' inside the box after padding and border, at X = 7.
                                Dim buttonBox As New Rectangle((prop_BoxPadding + borderSize), 0, textSize.Width + prop_BoxPadding, Height)
                                e.Graphics.FillRectangle(brh, boxArea)
                                e.Graphics.DrawRectangle(ptn, boxArea)
                                TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, buttonBox, brp.Color, TextFormatFlags.VerticalCenter)
                            End Using
                        End Using
                End Select
            Finally
                ' Runs even if drawing throws, so the font created for each paint is released.
                If fontsizeSmall IsNot Nothing Then
                    fontsizeSmall.Dispose()
                End If
            End Try
        End Sub


#End Region
#End Region

#Region "Properties"
        ''' <summary>
        ''' Auto-property defaulting to ToggleSwitch; changing it does not invalidate, so the new
        ''' mode appears on the next repaint.
        ''' </summary>
        Public Property Mode As SwitchMode = SwitchMode.ToggleSwitch
        Public Shadows ReadOnly Property DefaultSize As Size
            Get
                Return New Size(110, 26)
            End Get
        End Property

        ''' <summary>
        ''' Values below 16 are raised to 16; the setter does not repaint.
        ''' </summary>
        Public Property BoxSize As Integer
            Get
                Return prop_BoxSize
            End Get
            Set(value As Integer)
                If value < 16 Then
                    value = 16
                End If
                prop_BoxSize = value
            End Set
        End Property

        Public Property TextAlign As ContentAlignment
            Get
                Return prop_TextAlign
            End Get
            Set(value As ContentAlignment)
                prop_TextAlign = value
            End Set
        End Property

        ''' <summary>
        ''' Sets the base AutoSize too, but UpdateView uses only prop_Autosize to resize the control
        ''' to its measured size.
        ''' </summary>
        Public Shadows Property Autosize As Boolean
            Get
                Return prop_Autosize
            End Get
            Set(value As Boolean)
                MyBase.AutoSize = value
                prop_Autosize = value
            End Set
        End Property

        Public Property ShowStatusLabel As Boolean
            Get
                Return prop_ShowStatusLabel
            End Get
            Set(value As Boolean)
                prop_ShowStatusLabel = value
                Invalidate()
            End Set
        End Property
#End Region

#Region "Inherited Property Overrride"
        Public Shadows Property Enabled As Boolean
            Get
                Return MyBase.Enabled
            End Get
            Set(value As Boolean)
                MyBase.Enabled = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Every assignment repaints, even when the value is unchanged.
        ''' </summary>
        Public Property Checked As Boolean
            Get
                Return prop_Checked
            End Get
            Set(value As Boolean)
                prop_Checked = value
                Invalidate()
            End Set
        End Property

#End Region

#Region "Click"
        ''' <summary>
        ''' Toggles Checked and raises Click only while enabled, so Click handlers already see the
        ''' new Checked value.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            If Enabled Then
                If Checked Then
                    Checked = False
                Else
                    Checked = True
                End If
                Invalidate()
                MyBase.OnClick(e)
            End If
        End Sub
#End Region

#Region "Constructors"
        Public Sub New()
            ' The starting size is 100 by 30.
            Size = New Size(100, 30)
        End Sub
#End Region

    End Class

End Namespace
