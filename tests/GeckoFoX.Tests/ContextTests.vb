''' <summary>The context menu, the clipboard and the printer: jobs 12 to 15 and 24.</summary>
Public Class ContextTests

    ''' <summary>
    ''' The page that most tests load: "linked" is a same-tab link to /two, "pic" is the alt text of
    ''' an image served from /pic.png, and two target="_blank" links lead one to an HTML page and
    ''' one to an SVG document. ClickOn finds these words by their first place in the page view's
    ''' text.
    ''' </summary>
    Private Const Links As String = "<html><head><title>Links</title></head><body>" &
        "<a href=""/two"">linked</a> plain <img src=""/pic.png"" alt=""pic""> " &
        "<a href=""/two"" target=""_blank"">blanktwo</a> <a href=""/doc.svg"" target=""_blank"">blankdoc</a></body></html>"

    ''' <summary>
    ''' Serves every address that Links refers to. /pic.png hands out the bytes of favicon.ico from
    ''' the test output folder, so that an image under the pointer really loads. The caller owns the
    ''' server and disposes it with Using.
    ''' </summary>
    Private Shared Function Serve() As TestServer
        Dim server As New TestServer
        server.Add("/links", Links)
        server.Add("/two", "<title>Two</title>two")
        server.Add("/doc.svg", "<svg><title>Doc</title></svg>", "image/svg+xml")
        server.Add("/pic.png", IO.File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "favicon.ico")), "image/x-icon")
        Return server
    End Function

    ''' <summary>
    ''' Closes the menu so that it does not stay open for the next click, then lists the indexes of
    ''' the items that are enabled and have text, joined by commas. For example, enabled items 0, 4
    ''' and 10 give "0,4,10", and an enabled item with empty text is left out.
    ''' </summary>
    Private Shared Function Enabled(menu As ContextMenuStrip) As String
        menu.Close()
        Return String.Join(",", Enumerable.Range(0, menu.Items.Count).Where(Function(i) menu.Items(i).Enabled AndAlso menu.Items(i).Text <> ""))
    End Function

    <Fact>
    Public Sub ContextMenuEnablesItemsFromWhatIsUnderThePointer()
        Using server As TestServer = Serve()
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/links")
                                  ' Items 14 and 15 are expected only when isPrinterInstalled
                                  ' returns some text, so the same assertions hold on a machine
                                  ' with no printer.
                                  Dim print As String = If(isPrinterInstalled() = "", "", "14,15,")
                                  ' On a link, items 0 and 4 join the items that every click
                                  ' enables; on the image, items 2 and 3 take their place.
                                  Assert.Equal("0,4,10,11,13," & print & "17,19,21,22,24", Enabled(ClickOn(web, "linked", MouseButtons.Right)))
                                  Assert.Equal("2,3,10,11,13," & print & "17,19,21,22,24", Enabled(ClickOn(web, "pic", MouseButtons.Right)))
                                  Go(web, server.Address & "/two")
                                  ' The back handler is called with a null sender and null event
                                  ' arguments, and going back finishes asynchronously, so the test
                                  ' waits for the title.
                                  Invoke(web, "web_back", Nothing, Nothing)
                                  WaitFor(Function() web.Text = "Links")
                                  web.GeckoWebBrowser1.SelectAll()
                                  ' With all text selected and a page ahead in the history, a
                                  ' click on plain text enables item 5 and item 18 besides the
                                  ' common ones.
                                  Assert.Equal("5,10,11,13," & print & "17,18,19,21,22,24", Enabled(ClickOn(web, "plain", MouseButtons.Right)))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuOpensAndCopiesLinksAndImages()
        Using server As TestServer = Serve()
            Run(Sub() WithTab(Sub(web)
                                  ' Shared by both link cases: item 0 must add a tab, which is the
                                  ' last one in Tabs(), and that tab must reach the title Two. The
                                  ' Finally block closes it even on a timeout, so no stray tab is
                                  ' left for later tests.
                                  Dim opensTwoInANewTab As Action(Of ContextMenuStrip) =
                                      Sub(linkMenu)
                                          linkMenu.Items(0).PerformClick()
                                          linkMenu.Close()
                                          Dim added As GeckoFX_Web = Tabs().Last()
                                          Try
                                              WaitFor(Function() added.Text = "Two")
                                          Finally
                                              added.Close()
                                          End Try
                                      End Sub
                                  Go(web, server.Address & "/links")
                                  Dim menu As ContextMenuStrip = ClickOn(web, "linked", MouseButtons.Right)
                                  ' Item 4 copies the link address resolved against the page, so
                                  ' "/two" becomes the server address plus /two.
                                  menu.Items(4).PerformClick()
                                  Assert.Equal(server.Address & "/two", Clipboard.GetText())
                                  opensTwoInANewTab(menu)
                                  menu = ClickOn(web, "pic", MouseButtons.Right)
                                  ' Item 3 copies the image address, and item 2 copies the image
                                  ' itself onto the clipboard.
                                  menu.Items(3).PerformClick()
                                  Assert.Equal(server.Address & "/pic.png", Clipboard.GetText())
                                  menu.Items(2).PerformClick()
                                  Assert.True(Clipboard.ContainsImage())
                                  menu.Close()
                                  ' Swaps the body for an editable one that holds the same link,
                                  ' so that opening in a new tab is also checked on an editable
                                  ' page.
                                  web.GeckoWebBrowser1.Document.DocumentElement.InnerHtml = "<body contenteditable><a href=""/two"">linked</a></body>"
                                  opensTwoInANewTab(ClickOn(web, "linked", MouseButtons.Right))
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub CutCopyPasteAndSelectAllFromTheEditMenuAndTheContextMenu()
        Using server As New TestServer
            server.Add("/edit", "<html><body contenteditable>hello world</body></html>")
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/edit")
                                  Dim view As TextBox = CType(web.GeckoWebBrowser1.Controls(0), TextBox)
                                  web.SelectedAllToolStripMenuItem.PerformClick()
                                  web.CopyToolStripMenuItem.PerformClick()
                                  Assert.Equal("hello world", Clipboard.GetText())
                                  ' Selects "hello " (6 characters), so Cut leaves "world" and
                                  ' Paste puts the text back.
                                  view.Select(0, 6)
                                  web.CutToolStripMenuItem.PerformClick()
                                  Assert.Equal("world", view.Text)
                                  web.PasteToolStripMenuItem.PerformClick()
                                  Assert.Equal("hello world", view.Text)
                                  Dim menu As ContextMenuStrip = ClickOn(web, "world", MouseButtons.Right)
                                  menu.Items(10).PerformClick()
                                  ' Item 10 selects everything: 11 is the length of "hello world".
                                  Assert.Equal(11, view.SelectionLength)
                                  menu = ClickOn(web, "world", MouseButtons.Right)
                                  menu.Items(5).PerformClick()
                                  Assert.Equal("hello world", Clipboard.GetText())
                                  ' The selection from item 10 is still in place, so item 7 cuts
                                  ' the whole text and item 8 pastes it back.
                                  menu.Items(7).PerformClick()
                                  Assert.Equal("", view.Text)
                                  menu.Items(8).PerformClick()
                                  Assert.Equal("hello world", view.Text)
                                  menu.Close()
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub BlankTargetLinksOpenPagesHereAndDocumentsInAPopup()
        Using server As TestServer = Serve()
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/links")
                                  ' A blank-target link to an HTML page loads in the same tab
                                  ' rather than a new one.
                                  ClickOn(web, "blanktwo", MouseButtons.Left)
                                  WaitFor(Function() web.Text = "Two")
                                  Go(web, server.Address & "/links")
                                  ClickOn(web, "blankdoc", MouseButtons.Left)
                                  ' A blank-target link to a document opens a top-level
                                  ' GeckoFX_Web. Single fails when there is none or more than one.
                                  Dim popup As GeckoFX_Web = Application.OpenForms.OfType(Of GeckoFX_Web)().Single(Function(f) f.TopLevel)
                                  Try
                                      ' Local loads pass and others are cancelled; the first
                                      ' address that the popup asks for must be the SVG, and the
                                      ' tab it came from keeps its page.
                                      Dim asked As List(Of String) = KeepLocal(popup)
                                      WaitFor(Function() asked.Count = 2)
                                      Assert.Equal(server.Address & "/doc.svg", asked(0))
                                      Assert.Equal("Links", web.Text)
                                  Finally
                                      popup.Close()
                                  End Try
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub PrintSendsThePageTextToThePrinter()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim started As Date = Date.Now
        Using server As TestServer = Serve()
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/two")
                                  web.DToolStripMenuItem.PerformClick()
                                  ' Passes only once a .pdf file in the PDF folder under the user
                                  ' profile has been written at or after the start of the test;
                                  ' printing can be slow, so the wait is 90 seconds.
                                  WaitFor(Function() Directory.Exists(folder) AndAlso Directory.GetFiles(folder, "*.pdf").Any(Function(f) IO.File.GetLastWriteTime(f) >= started), 90)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheCaptureOfTheWindow()
        Using server As TestServer = Serve()
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/two")
                                  Dim onTop As Boolean = False
                                  Dim page As Bitmap = Nothing
                                  ' The timer callback runs inside the preview dialog's modal
                                  ' loop. It records whether the main form is topmost while the
                                  ' preview shows, prints the document into a
                                  ' PreviewPrintController to get the first page as an image,
                                  ' copies that image, and closes the dialog.
                                  WhenOpen(Function(f) TypeOf f Is PrintPreviewDialog,
                                           Sub(f)
                                               onTop = MainForm.TopMost
                                               Dim pages As New Drawing.Printing.PreviewPrintController
                                               web.dlgPrintPreview.Document.PrintController = pages
                                               web.dlgPrintPreview.Document.Print()
                                               page = New Bitmap(pages.GetPreviewPageInfo()(0).Image)
                                               f.Close()
                                           End Sub)
                                  ' PerformClick returns only after the modal preview closes, so
                                  ' onTop and page are set when the assertions run.
                                  ClickOn(web, "two", MouseButtons.Right).Items(14).PerformClick()
                                  Assert.True(onTop)
                                  ' Samples every second column of the top 100 rows. At least one
                                  ' pixel must have a red value below 128, so the capture is not
                                  ' blank white.
                                  Assert.Contains(Enumerable.Range(0, page.Width \ 2).SelectMany(Function(x) Enumerable.Range(0, 100).Select(Function(y) page.GetPixel(x * 2, y).R)), Function(red) red < 128)
                                  ' Topmost has to be cleared again once the preview is gone.
                                  WaitFor(Function() Not MainForm.TopMost, 10)
                              End Sub))
        End Using
    End Sub
End Class
