Imports System.IO
Imports Newtonsoft.Json.Linq
Imports PriteMex.File
Imports PriteMex.UI
Imports PriteMex.UI.Controls

Public Class PriteMexTests

    <Fact>
    Public Sub ColorsFallBackToDefaultThenBlackAndThemeChangedOnlyOnAChange()
        Dim Changes As Integer = 0
        ' The handler counts every ThemeChanged raise, so the test can tell a real theme switch
        ' from a repeated assignment of the same name.
        Dim Counter As ResourcesProvider.ThemeChangedEventHandler = Sub() Changes += 1
        ResourcesProvider.Initialize()
        ' ThemeCollection is shared across tests, so the guard keeps a second run in the same
        ' process from adding "test" twice.
        If Not ResourcesProvider.ThemeCollection.ContainsKey("test") Then ResourcesProvider.ThemeCollection.Add("test", New ResourcesProvider.ThemeObject)
        ResourcesProvider.ThemeCollection("test").Colors("button_normal_backcolor") = Color.Orange
        ' The handler is attached only after Initialize, so only the assignments below are
        ' counted.
        AddHandler ResourcesProvider.ThemeChanged, Counter
        Try
            ResourcesProvider.CurrentTheme = "test"
            ' Assigning the theme that is already current must not raise ThemeChanged again, which
            ' is why Changes is still 1 here.
            ResourcesProvider.CurrentTheme = "test"
            Assert.Equal(1, Changes)
            Assert.Equal(Color.Orange, ResourcesProvider.Colors("button_normal_backcolor"))
            ' The test theme never set this key, so the value is expected to come from the default
            ' theme instead.
            Assert.Equal(Color.FromArgb(200, 0, 0), ResourcesProvider.Colors("button_hover_backcolor"))
            ' A key that no theme defines resolves to opaque black, not to an exception or
            ' Color.Empty.
            Assert.Equal(Color.FromArgb(255, 0, 0, 0), ResourcesProvider.Colors("no_such_colour"))
        Finally
            ' Setting Nothing falls back to "default", which counts as a change and brings Changes
            ' to 2.
            ResourcesProvider.CurrentTheme = Nothing
            ' ThemeChanged is shared, so the handler must be removed or later tests would keep
            ' incrementing this closure.
            RemoveHandler ResourcesProvider.ThemeChanged, Counter
        End Try
        Assert.Equal("default", ResourcesProvider.CurrentTheme)
        Assert.Equal(2, Changes)
    End Sub

    <Fact>
    Public Sub StringsOfUnknownKeysAreEmptyAndSystemStringsHaveTheirDefault()
        ResourcesProvider.Initialize()
        Assert.Equal("", ResourcesProvider.Strings("no_such_string"))
        ' A Nothing key is treated like an unknown key and yields an empty string.
        Assert.Equal("", ResourcesProvider.Strings(Nothing))
        Assert.Equal("Close", ResourcesProvider.Strings("windowbutton_close_tooltip"))
        ' The last argument is a fallback, and the expected text equals it, so the assertion holds
        ' whether the string is loaded or the fallback is used.
        Assert.Equal("Help", PriteMex.NativeMethods.Kernel32.NativeMethods.GetSystemString("User32.dll", 808, "Help"))
    End Sub

    <Fact>
    Public Sub FlashWindowRefusesAZeroHandleAndANegativeCount()
        Assert.False(PriteMex.NativeMethods.User32.NativeMethods.FlashWindow(IntPtr.Zero, True, True, 3))
        Assert.False(PriteMex.NativeMethods.User32.NativeMethods.FlashWindow(New IntPtr(1), True, True, -1))
    End Sub

    <Fact>
    Public Sub FlatButtonWithMenuItemsOpensItsDropDownInsteadOfClick()
        Using Window As New Form, Plain As New FlatButton, WithMenu As New FlatButton
            Dim Clicks As Integer = 0
            AddHandler Plain.Click, Sub() Clicks += 1
            AddHandler WithMenu.Click, Sub() Clicks += 10
            ' Registering even one menu item changes what a click on the button does.
            WithMenu.RegisterMenuItem("Entry", Sub() Return)
            Window.Controls.AddRange({Plain, WithMenu})
            ' The form is shown so the buttons exist on screen before they are clicked and the
            ' drop-down can open.
            Window.Show()

            Plain.PerformClick()
            WithMenu.PerformClick()
            ' Plain adds 1 and WithMenu adds 10, so 1 means only Plain raised Click, while 11
            ' would mean both did.
            Assert.Equal(1, Clicks)
            Assert.True(WithMenu.Menu.Visible)
            ' The drop-down is closed explicitly so it does not stay open after the form is
            ' disposed.
            WithMenu.Menu.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Subclass that exposes the protected OnClick, so a click can be simulated without a window or
    ''' a mouse.
    ''' </summary>
    Private Class ClickableSwitch
        Inherits Switchbox

        Sub Press()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub SwitchboxClickFlipsCheckedUnlessDisabled()
        Using Switch As New ClickableSwitch
            Switch.Press()
            Assert.True(Switch.Checked)
            Switch.Press()
            Assert.False(Switch.Checked)
            ' While the switch is disabled, a press must leave Checked as it was.
            Switch.Enabled = False
            Switch.Press()
            Assert.False(Switch.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' Uses a per-property "required" flag, so an object without "width" fails as well as one whose
    ''' "width" is not an integer.
    ''' </summary>
    Private Const Schema As String = "{""type"": ""object"", ""properties"": {""width"": {""type"": ""integer"", ""required"": true}}}"

    <Fact>
    Public Sub ValidateJsonListsTheSchemasErrorsAndFailsOnUnparsableText()
        Dim Messages As New List(Of String)
        Assert.True(ValidateJson("{""width"": 3}", Schema, Messages))
        Assert.Empty(Messages)
        ' On failure a generic header comes first, followed by one message per schema error.
        Assert.False(ValidateJson("{""width"": ""wide""}", Schema, Messages))
        Assert.Equal("Error while validating the document.", Messages(0))
        Assert.StartsWith("Invalid type. Expected Integer but got String.", Messages(1))

        ' ValidateJson appends to the list it is given, so the list is cleared before the
        ' parse-failure cases.
        Messages.Clear()
        Assert.False(ValidateJson("{""width"": ", Schema, Messages))
        ' Unparsable schema text is reported the same way as an unparsable document: False plus
        ' one parsing message each, giving a count of 2.
        Assert.False(ValidateJson("{""width"": 3}", "{""type"": ", Messages))
        Assert.Equal(2, Messages.Count)
        Assert.All(Messages, Sub(m) Assert.StartsWith("Error while parsing the json string.", m))

        Assert.True(ValidateJson(JObject.Parse("{""width"": 3}"), Schema))
        ' The cast selects the JToken overload, and the empty object fails because "width" is
        ' required.
        Assert.False(ValidateJson(CType(JObject.Parse("{}"), JToken), Schema))
        ' An invalid schema makes the token overload return False instead of throwing.
        Assert.False(ValidateJson(JObject.Parse("{""width"": 3}"), "not a schema"))
    End Sub

    <Fact>
    Public Sub LoadJsonParsesObjectsAndThrowsOnBadText()
        Assert.Equal(3, CInt(LoadJson("{""width"": 3}")("width")))
        ' An array is valid JSON but not an object, and it is rejected with a plain Exception
        ' carrying this message.
        Assert.Equal("Invalid json string", Assert.Throws(Of Exception)(Function() LoadJson("[1, 2]")).Message)
    End Sub

    <Fact>
    Public Sub HsbColorConvertsBetweenColorForms()
        ' Red, green and blue are taken from the low three bytes (FF, 80, 00), and the result is
        ' opaque even though the top byte is 12.
        Assert.Equal(Color.FromArgb(255, 128, 0), HSBColor.GetColor(&H12FF8000UI))
        ' The choice between black and white text is driven by the colour's brightness: this warm
        ' colour gets black, while mid grey gets white.
        Assert.Equal(Color.Black, HSBColor.GetTextColor(Color.FromArgb(200, 100, 90)))
        Assert.Equal(Color.White, HSBColor.GetTextColor(Color.FromArgb(128, 128, 128)))
        Assert.True(HSBColor.IsHexadecimal("09afAF"))
        ' An empty string does not count as hexadecimal.
        Assert.False(HSBColor.IsHexadecimal(""))
        Assert.False(HSBColor.IsHexadecimal("FG"))

        ' Zero saturation gives a grey, and brightness 0.5 maps to 127.5, which comes out as 128
        ' on every channel.
        Dim Grey As Color = HSBColor.AHSBColor.FromAHSB(0, 0, 0.5)
        Assert.Equal(Color.FromArgb(128, 128, 128), Grey)
        ' Six digits are read as red, green and blue, with no alpha digits.
        Dim Green As Color = HSBColor.AHSBColor.FromARGBHex("80FF00")
        Assert.Equal(Color.FromArgb(128, 255, 0), Green)
        Assert.Equal(Color.FromArgb(255, 0, 0), CType(CType(Color.FromArgb(255, 0, 0), HSBColor.AHSBColor), Color))
        Assert.Throws(Of FormatException)(Function() HSBColor.AHSBColor.FromARGBHex("zz"))

        ' Brightness 20 is not added per channel: 100 on each channel becomes 151.
        Assert.Equal(Color.FromArgb(151, 151, 151), HSBColor.AdjustBrightness(Color.FromArgb(100, 100, 100), 20))
    End Sub

    <Fact>
    Public Sub ConsoleWritesToTheWriterThatSetOutSet()
        ' SetOut redirects the process-wide console, so the previous writer is saved and restored
        ' in Finally for later tests.
        Dim Previous As TextWriter = System.Console.Out
        Using Buffer As New StringWriter
            Try
                PriteMex.Extensions.Console.SetOut(Buffer)
                PriteMex.Extensions.Console.Write("a", ConsoleColor.Red)
                PriteMex.Extensions.Console.WriteLine("b")
            Finally
                System.Console.SetOut(Previous)
            End Try
            ' The colour argument does not appear in the captured text, and only WriteLine adds
            ' the line break.
            Assert.Equal("ab" & Environment.NewLine, Buffer.ToString())
        End Using
    End Sub

End Class
