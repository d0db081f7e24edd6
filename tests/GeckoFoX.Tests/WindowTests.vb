''' <summary>The main window and its tabs: jobs 1, 8, 18, 19, 28 and 29.</summary>
Public Class WindowTests

    <Fact>
    Public Sub StartOpensTheMainWindowWithOneTabAndMakesTheProfile()
        Run(Sub()
                ' Startup creates the Temp_PDF folder under xulrunner\default.profile in the test
                ' folder.
                Assert.True(Directory.Exists(Path.Combine(Folder, "xulrunner", "default.profile", "Temp_PDF")))
                Assert.True(MainForm.Visible)
                ' At start there is exactly one tab page and one web form, and that form maps to a
                ' tab page.
                Assert.Equal(1, MainForm.TabControl1.TabPages.Count)
                Assert.Single(Tabs())
                Assert.NotNull(MainForm.TabControl1.TabPages.Item(Tabs()(0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub FileNewTabAddsATabWithABlankAddress()
        Run(Sub() WithTab(Sub(web)
                              web.ToolStripComboBox1.Text = "http://example.invalid/"
                              ' The expected count of 3 is made up of the starting tab, the one
                              ' this test works in and the new one. The new tab's address is
                              ' about:blank, while the typed text stays in the old tab.
                              web.ToolStripMenuItem1.PerformClick()
                              Dim added As GeckoFX_Web = Tabs().Last()
                              Try
                                  Assert.Equal(3, MainForm.TabControl1.TabPages.Count)
                                  Assert.NotSame(web, added)
                                  Assert.Equal("http://example.invalid/", web.ToolStripComboBox1.Text)
                                  Assert.Equal("about:blank", added.ToolStripComboBox1.Text)
                              Finally
                                  ' Closing the new tab in Finally keeps the tab count right for
                                  ' later checks even if an assert fails.
                                  added.Close()
                              End Try
                          End Sub))
    End Sub

    <Fact>
    Public Sub AboutShowsTheTitleAndVersionAndOkClosesIt()
        Run(Sub() WithTab(Sub(web)
                              Dim text As String = Nothing
                              WhenOpen(Function(f) TypeOf f Is GeckoFX_About,
                                       Sub(f)
                                           text = CType(f, GeckoFX_About).Label1.Text
                                           Press(f, "OK")
                                       End Sub)
                              web.AboutUsToolStripMenuItem.PerformClick()
                              Assert.Contains("GeckoFoX", text)
                              Assert.Contains("1.0.0.0", text)
                              ' After OK, the default About instance is no longer visible.
                              Assert.False(Global.GeckoFoX.My.MyProject.Forms.GeckoFX_About.Visible)
                          End Sub))
    End Sub

    <Fact>
    Public Sub AltShowsAndHidesTheMenuBarFromTheFormTheToolStripAndThePage()
        Run(Sub() WithTab(Sub(web)
                              ' Each Alt press toggles the menu bar, whether the form, the tool
                              ' strip or the browser's child control receives it. Any other key,
                              ' such as A, leaves the bar as it is.
                              Dim alt As New KeyEventArgs(Keys.Menu Or Keys.Alt)
                              Invoke(web, "OnKeyDown", alt)
                              Assert.True(web.MenuStrip1.Visible)
                              Invoke(web.ToolStrip1, "OnKeyDown", alt)
                              Assert.False(web.MenuStrip1.Visible)
                              Invoke(web.GeckoWebBrowser1.Controls(0), "OnKeyDown", alt)
                              Assert.True(web.MenuStrip1.Visible)
                              Invoke(web.GeckoWebBrowser1.Controls(0), "OnKeyDown", alt)
                              Assert.False(web.MenuStrip1.Visible)
                              Invoke(web, "OnKeyDown", New KeyEventArgs(Keys.A))
                              Assert.False(web.MenuStrip1.Visible)
                          End Sub))
    End Sub

    <Fact>
    Public Sub ExitAndClosingATabRemoveIt()
        Run(Sub()
                ' The count is taken before each WithTab opens its tab, so after closing it the
                ' count must be back to this value.
                Dim before As Integer = MainForm.TabControl1.TabPages.Count
                WithTab(Sub(web)
                            ' Exit disposes the form and also leaves GeckoWebBrowser1 as Nothing.
                            ' Close only needs to dispose it.
                            web.ExitToolStripMenuItem.PerformClick()
                            Assert.True(web.IsDisposed)
                            Assert.Null(web.GeckoWebBrowser1)
                            Assert.Equal(before, MainForm.TabControl1.TabPages.Count)
                        End Sub)
                WithTab(Sub(web)
                            web.Close()
                            Assert.True(web.IsDisposed)
                            Assert.Equal(before, MainForm.TabControl1.TabPages.Count)
                        End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheSearchBoxWidensOnClickAndTheAddressBoxMakesRoom()
        Run(Sub() WithTab(Sub(web)
                              ' Clicking the search box widens it to 350. Clicking the address box
                              ' then sets the search box to 250 and widens the address box by the
                              ' 100 freed.
                              web.ToolStripComboBox2.PerformClick()
                              Dim narrow As Integer = web.ToolStripComboBox1.Width
                              Assert.Equal(350, web.ToolStripComboBox2.Width)
                              web.ToolStripComboBox1.PerformClick()
                              Assert.Equal(250, web.ToolStripComboBox2.Width)
                              Assert.Equal(narrow + 100, web.ToolStripComboBox1.Width)
                              ' A resize adds 10 more to the address box, giving narrow + 110, and
                              ' sets the status strip to the form width minus 17.
                              Invoke(web, "OnResize", EventArgs.Empty)
                              Assert.Equal(narrow + 110, web.ToolStripComboBox1.Width)
                              Assert.Equal(web.Width - 17, web.StatusStrip1.Width)
                          End Sub))
    End Sub
End Class
