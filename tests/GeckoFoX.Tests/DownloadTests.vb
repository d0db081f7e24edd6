Imports Gecko

''' <summary>Downloads and Clear History: jobs 23 and 17, and the rules they rest on.</summary>
Public Class DownloadTests
    ''' <summary>
    ''' The folder that finished downloads are expected in.
    ''' </summary>
    Private Shared ReadOnly Downloads As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")
    ''' <summary>
    ''' The browser profile under the test folder that App made the current directory.
    ''' </summary>
    Private Shared ReadOnly Profile As String = Path.Combine(Folder, "xulrunner", "default.profile")

    ''' <summary>Clicks a link to the address in the first tab, the only one whose handler takes downloads.</summary>
    Private Shared Sub ClickLinkTo(address As String)
        ' Replaces the first tab's document with one link, then left-clicks it.
        Dim web As GeckoFX_Web = Tabs()(0)
        web.GeckoWebBrowser1.Document.DocumentElement.InnerHtml = "<a href=""" & address & """>fetch</a>"
        ClickOn(web, "fetch", MouseButtons.Left)
    End Sub

    <Fact>
    Public Sub AConfirmedFileIsDownloadedInTheDownloadsWindowAndACancelledOneIsNot()
        ' 70000 bytes that cycle through 0 to 250, large enough to need more than one read, and
        ' compared byte for byte with the saved file.
        Dim content As Byte() = Enumerable.Range(0, 70000).Select(Function(i) CByte(i Mod 251)).ToArray()
        Using server As New TestServer
            server.Add("/kept.zip", content, "application/zip")
            ' The attachment header makes this plain-text reply a download, which the program
            ' first asks about.
            server.Add("/dropped.bin", "x", "text/plain", headers:="Content-Disposition: attachment; filename=dropped.bin" & vbCrLf)
            Run(Sub()
                    Dim message As String = Nothing
                    ' The confirmation box is answered Cancel, and its text is kept so the test
                    ' can check the question.
                    AnswerMessage("Cancel", Sub(text) message = text)
                    ClickLinkTo(server.Address & "/dropped.bin")
                    WaitFor(Function() message IsNot Nothing)
                    Assert.Contains("proceed downloading", message)
                    ' Gives a cancelled download half a second to show up before the test checks
                    ' that no file exists.
                    Pump(500)
                    Assert.False(IO.File.Exists(Path.Combine(Downloads, "dropped.bin")))
                    AnswerMessage("OK")
                    ClickLinkTo(server.Address & "/kept.zip")
                    ' The download window gains a usrDownload row; the last row belongs to this
                    ' file.
                    WaitFor(Function() Global.GeckoFoX.My.MyProject.Forms.download.Controls.OfType(Of usrDownload)().Any())
                    Dim row As usrDownload = Global.GeckoFoX.My.MyProject.Forms.download.Controls.OfType(Of usrDownload)().Last()
                    Dim saved As String = Path.Combine(Downloads, "kept.zip")
                    ' The status label shows the saved path once the file is complete, so the file
                    ' is read only after that.
                    WaitFor(Function() row.ToolStripStatusLabel2.Text = saved)
                    Assert.Equal(content, IO.File.ReadAllBytes(saved))
                    Assert.Equal("Download: KEPT.ZIP", row.Text)
                    Assert.Equal(100, row.ToolStripProgressBar1.Value)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub APdfGoesToTempPdfAndIsHandedToTheSystemProgram()
        Using server As New TestServer
            server.Add("/get", "%PDF-1.4 new", "application/pdf")
            ' Writes "old" first so that the test proves the download overwrote Temp.pdf. The
            ' Temp_PDF folder has to exist already.
            IO.File.WriteAllText(Path.Combine(Profile, "Temp_PDF", "Temp.pdf"), "old")
            Run(Sub()
                    ' Mono opens no document with Process.Start, so its failure shows in the program's message.
                    Dim message As String = Nothing
                    AnswerMessage("OK", Sub(text) message = text)
                    ' The query names report.pdf, yet the content must still land in Temp.pdf.
                    ClickLinkTo(server.Address & "/get?name=report.pdf")
                    WaitFor(Function() message IsNot Nothing)
                    Assert.Equal("%PDF-1.4 new", IO.File.ReadAllText(Path.Combine(Profile, "Temp_PDF", "Temp.pdf")))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClearHistoryPurgesReplacesThePageAndCleansTheCache()
        ' Sets up the folders and the cookie file that the clear step acts on, so that the
        ' assertions can tell what was removed from what was kept.
        For Each name As String In {"Cache.Trash1", "Cache.Trash2", "cache"}
            Directory.CreateDirectory(Path.Combine(Profile, name))
        Next
        IO.File.WriteAllText(Path.Combine(Profile, "cookies.sqlite"), "")
        Using server As New TestServer
            server.Add("/one", "<title>One</title>one")
            Run(Sub() WithTab(Sub(web)
                                  Go(web, server.Address & "/one")
                                  Dim loading As frmLOADING = Global.GeckoFoX.My.MyProject.Forms.frmLOADING
                                  Dim steps As New List(Of String)
                                  ' Records each status text of the loading form together with its
                                  ' progress, as "value/maximum".
                                  AddHandler loading.TextBox1.TextChanged, Sub() steps.Add(loading.TextBox1.Text & " " & loading.ProgressBar1.Value & "/" & loading.ProgressBar1.Maximum)
                                  Dim message As String = Nothing
                                  AnswerMessage("OK", Sub(text) message = text)
                                  ' The message box is answered by a timer inside its modal loop,
                                  ' so message is set by the time this call returns.
                                  Invoke(web, "ClearHistory", Nothing, Nothing)
                                  Assert.Equal("Recent history purged!", message)
                                  Assert.Equal(0, web.GeckoWebBrowser1.History.Count)
                                  Assert.False(web.ToolStripButton5.Enabled)
                                  Assert.Contains("History Cleared Cleared...", PageText(web))
                                  ' The last three characters of each step show exactly two steps,
                                  ' at 0 and 1 out of 3.
                                  Assert.Equal({"0/3", "1/3"}, steps.Select(Function(s) s.Substring(s.Length - 3)))
                                  Assert.All(steps, Sub(s) Assert.Matches("^DELETING / CACHE FOLDER / \.\.\. .*CACHE\.TRASH[12] ", s))
                                  Assert.True(loading.IsDisposed)
                                  ' Only cookies.sqlite and Temp_PDF survive, so "cache" and both
                                  ' trash folders are gone.
                                  Assert.Equal({"cookies.sqlite"}, Directory.GetFiles(Profile).Select(Function(f) Path.GetFileName(f)))
                                  Assert.Equal({"Temp_PDF"}, Directory.GetDirectories(Profile).Select(Function(f) Path.GetFileName(f)))
                                  Assert.Equal(16, MainForm.TabControl1.TabPages.Item(web).Icon.Width)
                              End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub FormatFileSizeCountsWholeKilobytesDownOrUp()
        ' 5000 bytes in mode 0 give 4 whole kilobytes (5000 \ 1024) marked Dn. 2097152 bytes in
        ' mode 1 give 2048 kilobytes with a separator, marked Up, and mode 2 gives "0 Bytes".
        Assert.Equal("Dn:4KB", Format_File_Size(5000, 0))
        Assert.Equal("Up:2,048KB", Format_File_Size(2097152, 1))
        Assert.Equal("0 Bytes", Format_File_Size(5000, 2))
    End Sub
End Class
