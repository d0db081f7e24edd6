''' <summary>The rules the history, viewer and favicon jobs rest on: DETECT_EXT, DEL_DUPLICATE_ and Capture_ONLY_DNS_SAFEHOST.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Matching ignores case (Docx passes). Text with no dot-ending, such as "ps", does not match.
    ''' </summary>
    <Theory>
    <InlineData("http://a/b.pdf", True)>
    <InlineData("http://a/b.Docx", True)>
    <InlineData("http://a/b.ai", True)>
    <InlineData("http://a/b.html", False)>
    <InlineData("ps", False)>
    Public Sub DetectExtMatchesDocumentEndings(address As String, expected As Boolean)
        Assert.Equal(expected, DETECT_EXT(address))
    End Sub

    ''' <summary>
    ''' Adds one item per text, in order, as numbered history entries.
    ''' </summary>
    Private Shared Function Menu(ParamArray texts As String()) As ContextMenuStrip
        Dim strip As New ContextMenuStrip
        For Each text As String In texts
            strip.Items.Add(text)
        Next
        Return strip
    End Function

    <Fact>
    Public Sub DelDuplicateKeepsTheFirstOfEachAddress()
        ' The third entry differs from the first only by the upper-case host A. It is removed, so
        ' the address comparison ignores case, and 2 is returned as the count left.
        Dim strip As ContextMenuStrip = Menu("1 \\ http://a/", "2 \\ http://b/", "3 \\ http://A/")
        Assert.Equal(2, DEL_DUPLICATE_(strip))
        Assert.Equal({"1 \\ http://a/", "2 \\ http://b/"}, strip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub DelDuplicateDropsEverythingAfterADocumentAndFailsWithoutTheSeparator()
        ' Entries after a document address are dropped, leaving 1. Without the " \\ " separator,
        ' two entries give 0 while a single entry gives 1.
        Assert.Equal(1, DEL_DUPLICATE_(Menu("1 \\ http://a/x.pdf", "2 \\ http://b/")))
        Assert.Equal(0, DEL_DUPLICATE_(Menu("http://a/", "http://b/")))
        Assert.Equal(1, DEL_DUPLICATE_(Menu("http://a/")))
    End Sub

    <Fact>
    Public Sub CaptureSelectsTheSiteNameInTheAddressBox()
        Run(Sub() WithTab(Sub(web)
                              Dim box As ToolStripComboBox = web.ToolStripComboBox1
                              box.Text = "http://www.example.com/page"
                              Assert.True(Capture_ONLY_DNS_SAFEHOST("www.example.com", box))
                              Assert.Equal("example", box.SelectedText)
                              box.Text = "https://example.org/"
                              Assert.True(Capture_ONLY_DNS_SAFEHOST("example.org", box))
                              Assert.Equal("example", box.SelectedText)
                              Assert.False(Capture_ONLY_DNS_SAFEHOST("", box))
                          End Sub))
    End Sub
End Class
