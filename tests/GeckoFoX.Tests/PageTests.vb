''' <summary>The address, navigation and page jobs: 2 to 7, 9 to 11, 16, 20 to 22 and 25 to 27.</summary>
Public Class PageTests

    ''' <summary>
    ''' Builds a minimal HTML document whose title is what the tests later compare with the form and
    ''' tab text. The body defaults to empty, so Page("Two") gives a page with nothing between the
    ''' body tags.
    ''' </summary>
    Private Shared Function Page(title As String, Optional body As String = "") As String
        Return "<html><head><title>" & title & "</title></head><body>" & body & "</body></html>"
    End Function

    <Fact>
    Public Sub EnterAndGoLoadTheAddress()
        Using server As New TestServer
            server.Add("/one", Page("One", "first <b>page</b>"))
            server.Add("/two", Page("Two"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Assert.Equal(server.Address & "/one", web.ToolStripComboBox1.Text)
                                  Assert.Equal("One", web.Text)
                                  Assert.Equal("One", MainForm.TabControl1.TabPages.Item(web).Form.Text)
                                  ' The served body is "first <b>page</b>", so the check only
                                  ' passes if PageText gives the rendered text with the bold tags
                                  ' dropped, not the markup.
                                  Assert.Contains("first page", PageText(web))
                                  ' Once a load has finished, the Go button shows the image named
                                  ' arrow_right_double. The same check after the second load shows
                                  ' the image returns to this one.
                                  Assert.Equal("arrow_right_double", Named(web.Button1.Image))
                                  Dim loading As String = Nothing
                                  ' The handler records the button image at the moment Navigated
                                  ' fires. The later check therefore sees the image shown during
                                  ' the load, not after it.
                                  AddHandler web.GeckoWebBrowser1.Navigated, Sub() loading = Named(web.Button1.Image)
                                  web.ToolStripComboBox1.Text = server.Address & "/two"
                                  web.Button1.PerformClick()
                                  ' PerformClick returns before the page has loaded, so the test
                                  ' waits for the title instead of asserting at once.
                                  WaitFor(Function() web.Text = "Two")
                                  Assert.Equal("_131", loading)
                                  Assert.Equal("arrow_right_double", Named(web.Button1.Image))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub StopSaysCancelledAndHoldsLoadsBackUntilGo()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            server.Add("/two", Page("Two"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  ' Calls the stop button's click handler directly. The page text
                                  ' must then show the cancelled message.
                                  Invoke(web, "ToolStripButton2_Click", Nothing, EventArgs.Empty)
                                  Assert.Contains("Navigation was cancelled by user", PageText(web))
                                  ' Navigates the browser control directly, not through the Go
                                  ' button. After messages are pumped for a second, the server
                                  ' must still have no request for /two, which shows that loads
                                  ' are held back after Stop.
                                  web.GeckoWebBrowser1.Navigate(server.Address & "/two")
                                  Pump(1000)
                                  Assert.Equal(0, server.Count("/two"))
                                  ' Going through the address box lifts the hold, so the same
                                  ' address now loads and sets the title.
                                  Go(web, server.Address & "/two")
                                  Assert.Equal("Two", web.Text)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub ReloadAndRefreshLoadTheAddressAgainEvenAfterStop()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Invoke(web, "ToolStripButton2_Click", Nothing, EventArgs.Empty)
                                  Invoke(web, "ToolStripButton3_Click", Nothing, EventArgs.Empty)
                                  ' Reload after Stop must reach the server again: the count for
                                  ' /one goes from 1 after the first Go to 2. Waiting on the count
                                  ' as well as the title keeps the title left from the first load
                                  ' from satisfying the wait.
                                  WaitFor(Function() server.Count("/one") = 2 AndAlso web.Text = "One")
                                  Invoke(web, "ToolStripButton2_Click", Nothing, EventArgs.Empty)
                                  ' web_refresh must also get past the second Stop, which raises
                                  ' the count to 3.
                                  Invoke(web, "web_refresh", Nothing, Nothing)
                                  WaitFor(Function() server.Count("/one") = 3 AndAlso web.Text = "One")
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub SearchGoesToTheChosenEngineWithTheWordsEscapedEvenAfterStop()
        Run(Sub() WithTab(Sub(web)
                              ' The returned list collects the addresses the tab asked to load,
                              ' and the asserts read it by index. Each search therefore adds one
                              ' entry.
                              Dim asked As List(Of String) = KeepLocal(web)
                              Invoke(web, "ToolStripButton2_Click", Nothing, EventArgs.Empty)
                              web.ToolStripComboBox2.Text = "vb net&more"
                              ' Enter in the search box starts the search. The words are escaped,
                              ' so a space becomes %20 and & becomes %26: "vb net&more" gives
                              ' q=vb%20net%26more on the default engine's address.
                              Invoke(web.ToolStripComboBox2, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                              WaitFor(Function() asked.Count = 1)
                              Assert.Equal("https://www.google.com/search?geckoFox&q=vb%20net%26more", asked(0))
                              ' The search address is also written into the address box.
                              Assert.Equal(asked(0), web.ToolStripComboBox1.Text)
                              web.BingToolStripMenuItem.PerformClick()
                              ' After the other engine is picked from the menu, the same words go
                              ' to that engine's base address, with the same escaping.
                              Invoke(web.ToolStripComboBox2, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                              WaitFor(Function() asked.Count = 2)
                              Assert.Equal("http://www.bing.com/search?q=vb%20net%26more", asked(1))
                              web.GoogleToolStripMenuItem.PerformClick()
                              ' Picking Google again sets SEARCH_ENGINE back to 0.
                              Assert.Equal(0, web.SEARCH_ENGINE)
                          End Sub))
    End Sub

    <Fact>
    Public Sub HistoryMenuListsVisitedPagesOnceAndGoesToTheClickedOne()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            server.Add("/two", Page("Two"))
            server.Add("/pic.svg", "<svg><title>Pic</title></svg>", "image/svg+xml")
            Run(Sub() WithTab(Sub(web)
                                  KeepLocal(web)
                                  ' Visits /one, /two, /one again and then the svg. The expected
                                  ' menu lists /one and /two once each, numbered 1 and 2, with no
                                  ' entry for the repeat or for the svg.
                                  For Each name As String In {"/one", "/two", "/one", "/pic.svg"}
                                      Go(web, server.Address & name)
                                  Next
                                  Assert.True(web.ToolStripButton5.Enabled)
                                  ' Releasing the left mouse button on the back button, with one
                                  ' click at (5,5), is what opens the history menu here.
                                  Invoke(web, "ToolStripButton5_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                  ' The menu is a non-public instance property, so it is read
                                  ' through reflection.
                                  Dim menu As ContextMenuStrip = CType(web.GetType().GetProperty("mnuBack_History", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(web), ContextMenuStrip)
                                  Dim texts As String() = menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
                                  Assert.Equal({"1 \\ " & server.Address & "/one", "2 \\ " & server.Address & "/two"}, texts)
                                  ' Selecting the item and then raising OnItemClicked acts like a
                                  ' user click. The tab must fetch /two again, which brings its
                                  ' count to 2.
                                  menu.Items(1).Select()
                                  Invoke(menu, "OnItemClicked", New ToolStripItemClickedEventArgs(menu.Items(1)))
                                  WaitFor(Function() server.Count("/two") = 2 AndAlso web.Text = "Two")
                                  ' Closes the menu so it does not stay open after the test.
                                  menu.Close()
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub BackAndNextMoveThroughTheHistory()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            server.Add("/two", Page("Two"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Go(web, server.Address & "/two")
                                  ' Back returns to /one and Next returns to /two, each checked by
                                  ' waiting for the title.
                                  Invoke(web, "web_back", Nothing, Nothing)
                                  WaitFor(Function() web.Text = "One")
                                  Invoke(web, "web_next", Nothing, Nothing)
                                  WaitFor(Function() web.Text = "Two")
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub FileOpenLoadsTheChosenFile()
        Dim file As String = Path.Combine(Folder, "local.html")
        ' The file is written before the tab opens. AnswerFileDialog is set up before the menu
        ' click so the open dialog gets this path.
        IO.File.WriteAllText(file, Page("Local", "from disk"))
        Run(Sub() WithTab(Sub(web)
                              AnswerFileDialog(file)
                              web.ToolStripMenuItem3.PerformClick()
                              WaitFor(Function() web.Text = "Local")
                              ' The text comes from the file's body, which proves the disk file
                              ' was loaded and not some other page.
                              Assert.Contains("from disk", PageText(web))
                          End Sub))
    End Sub

    <Fact>
    Public Sub SaveAsWritesThePageAndNamesTheFileAndCancelSavesNothing()
        Dim file As String = Path.Combine(Folder, "saved.html")
        Using server As New TestServer
            server.Add("/one", Page("One", "kept"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Dim message As String = Nothing
                                  ' The callback captures the text of any message box. Because the
                                  ' value is still Nothing after the first click, no save message
                                  ' was shown.
                                  AnswerMessage("OK", Sub(text) message = text)
                                  ' When a form whose type is named DialogForm opens, Cancel is
                                  ' pressed, so the first Save As writes nothing.
                                  WhenOpen(Function(f) f.GetType().Name = "DialogForm", Sub(f) Press(f, "Cancel"))
                                  web.ToolStripMenuItem4.PerformClick()
                                  Assert.Null(message)
                                  AnswerFileDialog(file)
                                  web.ToolStripMenuItem4.PerformClick()
                                  ' The saved file must equal the served markup byte for byte,
                                  ' exactly as Page produced it.
                                  Assert.Equal(Page("One", "kept"), IO.File.ReadAllText(file))
                                  ' The confirmation text is "File Saved to " followed by the full
                                  ' path.
                                  Assert.Equal("File Saved to " & file, message)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesShowTheTitleAndAddress()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Dim message As String = Nothing
                                  AnswerMessage("OK", Sub(text) message = text)
                                  ' The page-properties item shows a message that must contain
                                  ' both the title and the address.
                                  web.SeiteneigenschaftenToolStripMenuItem.PerformClick()
                                  Assert.Contains("One", message)
                                  Assert.Contains(server.Address & "/one", message)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub ViewSourceShowsTheHtmlAsText()
        Using server As New TestServer
            server.Add("/one", Page("One", "<p>para</p>"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Invoke(web, "P_Source", Nothing, Nothing)
                                  ' P_Source switches the tab to a view-source address. The test
                                  ' waits for that scheme before reading the text.
                                  WaitFor(Function() web.GeckoWebBrowser1.Url.Scheme = "view-source")
                                  ' In source view, the markup itself shows up as page text, tags
                                  ' included.
                                  Assert.Contains("<title>One</title></head><body><p>para</p>", PageText(web))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub SecurityIconFollowsThePage()
        ' One plain server and one secure server, each on its own free port.
        Using server As New TestServer, secure As New TestServer(secure:=True)
            server.Add("/one", Page("One"))
            secure.Add("/one", Page("Secure"))
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  ' For a plain http page, the security icon is the image named
                                  ' Balance.
                                  Assert.Equal("Balance", Named(web.TSecurity.Image))
                                  ' The secure server's certificate raises a question (see the
                                  ' next test), and Yes lets the page load.
                                  AnswerMessage("Yes")
                                  web.ToolStripComboBox1.Text = secure.Address & "/one"
                                  web.Button1.PerformClick()
                                  WaitFor(Function() web.Text = "Secure")
                                  ' After the secure page loads, the icon switches to the image
                                  ' named Unsafe.
                                  Assert.Equal("Unsafe", Named(web.TSecurity.Image))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub UntrustedCertificateAsksAndYesLoadsThePage()
        Using secure As New TestServer(secure:=True)
            secure.Add("/one", Page("Secure"))
            Run(Sub() WithTab(Sub(web)
                                  Dim message As String = Nothing
                                  AnswerMessage("No", Sub(text) message = text)
                                  web.ToolStripComboBox1.Text = secure.Address & "/one"
                                  web.Button1.PerformClick()
                                  WaitFor(Function() PageText(web).Contains("An error occurred"))
                                  Assert.Contains("127.0.0.1 is not trusted", message)
                                  AnswerMessage("Yes")
                                  ' The address is still in the box, so a second Go click with Yes
                                  ' as the answer loads the page.
                                  web.Button1.PerformClick()
                                  WaitFor(Function() web.Text = "Secure")
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub UnreachableAddressShowsTheErrorReportAndHoldsLoadsBack()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            Run(Sub() WithTab(Sub(web)
                                  ' Port 1 on the loopback address is not served by any test
                                  ' server, so the load fails and the error report appears.
                                  web.ToolStripComboBox1.Text = "http://127.0.0.1:1/"
                                  web.Button1.PerformClick()
                                  WaitFor(Function() PageText(web).Contains("An error occurred while downloading"))
                                  ' After the error report, a direct Navigate is held back just as
                                  ' it is after Stop: no request reaches the server within the
                                  ' pump.
                                  web.GeckoWebBrowser1.Navigate(server.Address & "/one")
                                  Pump(1000)
                                  Assert.Equal(0, server.Count("/one"))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub DocumentAddressesGoToTheViewer()
        Using server As New TestServer
            server.Add("/one", Page("One"))
            server.Add("/pic.svg", "<svg><title>Pic</title></svg>", "image/svg+xml")
            Run(Sub() WithTab(Sub(web)
                                  ' Two Go calls give three asked addresses: /one, the svg and
                                  ' then the viewer address. The third one is the one checked.
                                  Dim asked As List(Of String) = KeepLocal(web)
                                  Go(web, server.Address & "/one")
                                  Go(web, server.Address & "/pic.svg")
                                  WaitFor(Function() asked.Count = 3)
                                  ' The expected viewer address is GOOGLE_VIEWER followed by the
                                  ' svg's address, normalised through Uri.AbsoluteUri before the
                                  ' compare.
                                  Assert.Equal(New Uri(GOOGLE_VIEWER & server.Address & "/pic.svg").AbsoluteUri, asked(2))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub TabIconIsTheSiteFaviconOrDoc()
        Using server As New TestServer(80)
            server.Add("/one", Page("One"))
            server.Add("/favicon.ico", IO.File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "favicon.ico")), "image/x-icon")
            Run(Sub() WithTab(Sub(web)
                                  Go(web, "http://127.0.0.1/one")
                                  ' While /favicon.ico is served, the tab icon is 32 pixels wide.
                                  Assert.Equal(32, MainForm.TabControl1.TabPages.Item(web).Icon.Width)
                                  server.Remove("/favicon.ico")
                                  Go(web, "http://127.0.0.1/one")
                                  ' After the favicon is removed, the server answers /favicon.ico
                                  ' with 404 and the tab icon is 16 pixels wide.
                                  Assert.Equal(16, MainForm.TabControl1.TabPages.Item(web).Icon.Width)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub StatusLineShowsWhileLoadingAndRedirectsAreCounted()
        Using server As New TestServer
            ' /r1 redirects to /r2 and /r2 to /one, which makes two redirects. Each extra header
            ' ends with vbCrLf because Add puts it straight before the Connection line.
            server.Add("/r1", "", status:="302 Found", headers:="Location: /r2" & vbCrLf)
            server.Add("/r2", "", status:="301 Moved", headers:="Location: /one" & vbCrLf)
            server.Add("/one", Page("One"))
            Run(Sub() WithTab(Sub(web)
                                  Dim seen As New List(Of String)
                                  ' Each status change records the status text and whether the
                                  ' status strip is visible. Exactly two entries are expected: the
                                  ' loading text with the strip shown, then empty text with the
                                  ' strip hidden.
                                  AddHandler web.GeckoWebBrowser1.StatusTextChanged, Sub() seen.Add(web.Status.Text & "|" & web.StatusStrip1.Visible)
                                  Go(web, server.Address & "/r1")
                                  Assert.Equal({"Loading " & server.Address & "/r1|True", "|False"}, seen)
                                  ' The address box shows the final address after the redirects,
                                  ' not the one that was typed.
                                  Assert.Equal(server.Address & "/one", web.ToolStripComboBox1.Text)
                                  Assert.Equal("Redirections: [ 2 ]  ", web.ToolStripStatusLabel1.Text)
                              End Sub))
        End Using
    End Sub
End Class
