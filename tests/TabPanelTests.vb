Imports ImageBase64

Public Class TabPanelTests

    <Fact>
    Public Sub PagesGetButtonsAndLieInThePageAreaUntilRemoved()
        Using Window As New Form, Tabs As New TabPanel With {.Size = New Size(200, 150), .TabAlign = TabPanel.TabMode.Up}
            Window.Controls.Add(Tabs)
            Tabs.Pages.Add(New TabPanelPage With {.Text = "First"})
            Tabs.Pages.Add(New TabPanelPage With {.Text = "Second"})
            Window.Show()

            ' The tab strip is found as the only child Panel that is not the content container.
            Dim Strip As Panel = Tabs.Controls.OfType(Of Panel).First(Function(p) p IsNot Tabs.ContentContainer)
            ' With tabs on top, the strip spans the full 200 width and is 30 high at y 0.
            Assert.Equal(New Rectangle(0, 0, 200, 30), Strip.Bounds)
            Assert.Equal({"First", "Second"}, Strip.Controls.OfType(Of Button).Select(Function(b) b.Text))
            ' Buttons are laid out left to right in page order, 90 pixels apart.
            Assert.Equal({0, 90}, Strip.Controls.OfType(Of Button).Select(Function(b) b.Left))
            ' The content area gets the remaining height, 150 - 30 = 120, below the strip.
            Assert.Equal(New Rectangle(0, 30, 200, 120), Tabs.ContentContainer.Bounds)
            Assert.All(Tabs.Pages, Sub(Page) Assert.Same(Tabs.ContentContainer, Page.Parent))

            Dim Second As TabPanelPage = Tabs.Pages(1)
            ' Switching to Down moves the strip to y 150 - 30 = 120 and the content area to the
            ' top.
            Tabs.TabAlign = TabPanel.TabMode.Down
            Tabs.Pages.Remove(Second)
            ' Removing a page detaches it from the content container and drops its button.
            Assert.Null(Second.Parent)
            Assert.Equal({"First"}, Strip.Controls.OfType(Of Button).Select(Function(b) b.Text))
            Assert.Equal(New Rectangle(0, 120, 200, 30), Strip.Bounds)
            Assert.Equal(New Rectangle(0, 0, 200, 120), Tabs.ContentContainer.Bounds)
        End Using
    End Sub

End Class
