' Keeps one application-wide store of UI colors grouped into named themes, plus a flat table of UI
' strings, all reached through shared members. Initialize fills a "default" theme and the
' window-button tooltip strings once. The Colors accessor triggers it lazily; Strings and
' CurrentTheme do not. Color lookups read the theme named by CurrentTheme, then "default", then
' fall back to opaque black. Switching themes or calling UpdateColors raises ThemeChanged so
' listeners can repaint.
#Region "Imports"

Imports System.Collections.Generic

#End Region

Namespace PriteMex.UI
	Public NotInheritable Class ResourcesProvider

#Region "Events"

		''' <summary>
		''' These events are Shared, so a handler attached with AddHandler stays referenced by the
		''' class until it is removed with RemoveHandler.
		''' </summary>
		Public Shared Event ThemeChanged()
		Public Shared Event ThemeUpdated()
		Public Shared Event StringsUpdated()

#End Region

#Region "Variables"

		Private Shared prop_IsInitialized As Boolean = False
		''' <summary>
		''' Strings are not per theme: this single table serves every theme.
		''' </summary>
		Private Shared ReadOnly Property prop_StringCollection As New Dictionary(Of String, String)
		Private Shared prop_CurrentTheme As String = "default"

#End Region

#Region "Constructor And Destructors"


#End Region

#Region "Responses"

		Public Shared ReadOnly Property IsInitialized As Boolean
			Get
				Return prop_IsInitialized
			End Get
		End Property

		''' <summary>
		''' Raises ThemeChanged even when nothing changed, which lets callers force a repaint after
		''' editing colors in place.
		''' </summary>
		Public Shared Sub UpdateColors()
			RaiseEvent ThemeChanged()
		End Sub

#End Region

#Region "Properties"

		''' <summary>
		''' Only the reference is read-only; callers add their own ThemeObject entries here before
		''' pointing CurrentTheme at them.
		''' </summary>
		Public Shared ReadOnly Property ThemeCollection As New Dictionary(Of String, ThemeObject)

		''' <summary>
		''' Getter returns "" for a null, empty or unknown key. Setter overwrites an existing key,
		''' adds a new one, and silently ignores a null or empty key.
		''' </summary>
		Public Shared Property Strings(StringEntry As String) As String
			Get
				If Not String.IsNullOrEmpty(StringEntry) AndAlso prop_StringCollection.ContainsKey(StringEntry) Then
					Return prop_StringCollection(StringEntry)
				End If
				Return ""
			End Get
			Set(value As String)
				If Not String.IsNullOrEmpty(StringEntry) Then
					If prop_StringCollection.ContainsKey(StringEntry) Then
						prop_StringCollection(StringEntry) = value
					Else
						prop_StringCollection.Add(StringEntry, value)
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' CurrentTheme must name a key already in ThemeCollection, because the first lookup
		''' indexes it directly. For example, with "dark" lacking "button_hover_backcolor", the
		''' value comes from "default"; with neither holding it, the result is opaque black.
		''' </summary>
		Public Shared Property Colors(ColorEntryName As String) As Color
			Get
				If Not IsInitialized Then Initialize()

				If ThemeCollection(prop_CurrentTheme).Colors.ContainsKey(ColorEntryName) Then
					Return ThemeCollection(prop_CurrentTheme).Colors(ColorEntryName)

				ElseIf ThemeCollection("default").Colors.ContainsKey(ColorEntryName) Then
					Return ThemeCollection("default").Colors(ColorEntryName)

				End If
				Return Color.FromArgb(0, 0, 0)
			End Get
			Set(value As Color)
				If Not IsInitialized Then Initialize()

				If ThemeCollection(prop_CurrentTheme).Colors.ContainsKey(ColorEntryName) Then
					ThemeCollection(prop_CurrentTheme).Colors(ColorEntryName) = value
				Else
					ThemeCollection(prop_CurrentTheme).Colors.Add(ColorEntryName, value)
				End If
			End Set
		End Property

		Public Shared Property CurrentTheme As String
			Get
				Return prop_CurrentTheme
			End Get
			Set(value As String)
				Dim lastTheme As String = prop_CurrentTheme
				If Not String.IsNullOrEmpty(value) Then
					prop_CurrentTheme = value
				Else
					prop_CurrentTheme = "default"
				End If
				If lastTheme <> prop_CurrentTheme Then
					RaiseEvent ThemeChanged()
				End If
			End Set
		End Property

#End Region

#Region "Methods"

		''' <summary>
		''' The flag makes repeated calls do nothing. "default" must not already be in
		''' ThemeCollection when this first runs, since Add throws on a duplicate key.
		''' </summary>
		Public Shared Sub Initialize()
			If Not prop_IsInitialized Then
				Dim defaultTheme As New ThemeObject

				'Initial Values

				defaultTheme.Colors.Add("form_normal_backcolor", Color.FromArgb(33, 33, 33))
				defaultTheme.Colors.Add("form_normal_forecolor", Color.FromArgb(245, 245, 245))
				defaultTheme.Colors.Add("form_disabled_backcolor", Color.FromArgb(33, 33, 33))
				defaultTheme.Colors.Add("form_disabled_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("titlebar_normal_backcolor", Color.FromArgb(42, 42, 42))
				defaultTheme.Colors.Add("titlebar_disabled_backcolor", Color.FromArgb(33, 33, 33))
				defaultTheme.Colors.Add("titlebar_menu_backcolor", Color.FromArgb(77, 77, 77))

				defaultTheme.Colors.Add("titlebar_normal_forecolor", Color.FromArgb(245, 245, 245))
				defaultTheme.Colors.Add("titlebar_disabled_forecolor", Color.FromArgb(245, 245, 245))
				defaultTheme.Colors.Add("titlebar_menu_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("button_normal_backcolor", Color.FromArgb(42, 42, 42))
				defaultTheme.Colors.Add("button_normal_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("button_hover_backcolor", Color.FromArgb(200, 0, 0))
				defaultTheme.Colors.Add("button_hover_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("button_focus_backcolor", Color.FromArgb(42, 42, 42))
				defaultTheme.Colors.Add("button_focus_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("button_disabled_backcolor", Color.FromArgb(77, 77, 77))
				defaultTheme.Colors.Add("button_disabled_forecolor", Color.FromArgb(245, 245, 245))

				defaultTheme.Colors.Add("button_pressed_backcolor", Color.FromArgb(128, 0, 0))
				defaultTheme.Colors.Add("button_pressed_forecolor", Color.FromArgb(245, 245, 245))

				' The first argument of each four-argument FromArgb call is alpha. 0 is fully
				' transparent, and 64 gives about 25% opacity (64/255), so these overlays tint
				' what lies beneath them.
				defaultTheme.Colors.Add("overlay_none", Color.FromArgb(0, 0, 0, 0))
				defaultTheme.Colors.Add("overlay_default", Color.FromArgb(64, 255, 255, 255))
				defaultTheme.Colors.Add("overlay_filedrop", Color.FromArgb(64, 128, 0, 128))
				defaultTheme.Colors.Add("overlay_stringdrop", Color.FromArgb(64, 245, 245, 245))
				defaultTheme.Colors.Add("overlay_correct", Color.FromArgb(64, 0, 128, 0))
				defaultTheme.Colors.Add("overlay_error", Color.FromArgb(64, 255, 47, 42))
				defaultTheme.Colors.Add("overlay_warning", Color.FromArgb(64, 255, 200, 0))
				defaultTheme.Colors.Add("overlay_information", Color.FromArgb(64, 0, 138, 255))
				defaultTheme.Colors.Add("overlay_question", Color.FromArgb(64, 0, 150, 214))

				Strings("windowbutton_help_tooltip") = NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 808, "Help")
				Strings("windowbutton_collapse_tooltip") = NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 903, "Collapse")
				Strings("windowbutton_minimize_tooltip") = NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 900, "Minimize")
				Strings("windowbutton_maximize_tooltip") = NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 901, "Maximize")
				Strings("windowbutton_close_tooltip") = NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 905, "Close")

				Strings("btns") = "indirect asdf"

				' Assigning the field directly, not CurrentTheme, means initialization raises no
				' ThemeChanged. The theme is added before the flag is set, so the Colors accessor
				' never sees an initialized class without "default".
				prop_CurrentTheme = "default"
				ThemeCollection.Add("default", defaultTheme)
				prop_IsInitialized = True
			End If
		End Sub

#End Region

#Region "ThemeObjects"

		''' <summary>
		''' Holds one theme's keyed resources in five separate dictionaries created empty by the
		''' constructor. Only Colors is read by the shown lookup code.
		''' </summary>
		Public Class ThemeObject

#Region "Variables"

			Private prop_Colors As Dictionary(Of String, Color)
			Private prop_Fonts As Dictionary(Of String, Font)
			Private prop_Images As Dictionary(Of String, Bitmap)
			Private prop_Cursors As Dictionary(Of String, Cursor)
			Private prop_Pens As Dictionary(Of String, Pen)

#End Region

#Region "Constructor"

			Public Sub New()
				prop_Colors = New Dictionary(Of String, Color)
				prop_Fonts = New Dictionary(Of String, Font)
				prop_Images = New Dictionary(Of String, Bitmap)
				prop_Cursors = New Dictionary(Of String, Cursor)
				prop_Pens = New Dictionary(Of String, Pen)
			End Sub

#End Region

#Region "Methods"

			''' <summary>
			''' Raises the outer class's shared ThemeUpdated event, so handlers receive no
			''' indication of which ThemeObject called it.
			''' </summary>
			Public Sub ThemeUpdate()
				RaiseEvent ThemeUpdated()
			End Sub

#End Region

#Region "Properties"

			''' <summary>
			''' Returns the live dictionary rather than a copy, so edits made through it take effect
			''' immediately for Colors lookups.
			''' </summary>
			Public ReadOnly Property Colors As Dictionary(Of String, Color)
				Get
					Return prop_Colors
				End Get
			End Property

			Public ReadOnly Property Fonts As Dictionary(Of String, Font)
				Get
					Return prop_Fonts
				End Get
			End Property

			Public ReadOnly Property Images As Dictionary(Of String, Bitmap)
				Get
					Return prop_Images
				End Get
			End Property

			Public ReadOnly Property Cursors As Dictionary(Of String, Cursor)
				Get
					Return prop_Cursors
				End Get
			End Property

			Public ReadOnly Property Pens As Dictionary(Of String, Pen)
				Get
					Return prop_Pens
				End Get
			End Property

#End Region

		End Class

#End Region

	End Class
End Namespace
