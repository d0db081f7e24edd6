' Stand-in for the Gecko web engine's browser control, written for GeckoFoX from its callers; not
' the real engine. It loads file paths, file:, http: and https: addresses, about:blank and
' view-source:, and shows each page's text in a read-only TextBox. It draws no CSS and runs no
' script.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Gecko

    Public Class GeckoWebBrowser
        Inherits Control

        Public Event Navigating As EventHandler(Of GeckoNavigatingEventArgs)
        Public Event Navigated As EventHandler(Of GeckoNavigatedEventArgs)
        Public Event DocumentCompleted As EventHandler
        Public Event StatusTextChanged As EventHandler
        Public Event CanGoBackChanged As EventHandler
        Public Event Redirecting As EventHandler(Of GeckoRedirectingEventArgs)
        Public Event SecurityStateChanged As EventHandler
        Public Event NSSError As EventHandler(Of Events.GeckoNSSErrorEventArgs)
        Public Event ShowContextMenu As EventHandler(Of GeckoContextMenuEventArgs)
        Public Event CreateWindow2 As EventHandler(Of GeckoCreateWindow2EventArgs)
        Public Event DomClick As EventHandler(Of DomEventArgs)
        Public Event DomKeyDown As EventHandler(Of DomKeyEventArgs)

        ''' <summary>A load waiting on the message loop, and where the history moves to (-1: a new entry).</summary>
        Private Class PendingLoad
            Public Address As Uri
            Public Referrer As String
            Public HistoryIndex As Integer = -1
        End Class

        ''' <summary>A stretch of the shown text that stands for a link or an image.</summary>
        Private Class Span
            Public Start, Length As Integer
            Public Address, Target As String
            Public IsImage As Boolean
        End Class

        ''' <summary>The page view; key messages go to the page, not to the form's key preview.</summary>
        Private Class PageView
            Inherits TextBox

            Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
                Return ProcessKeyEventArgs(m)
            End Function
        End Class

        Private WithEvents View As New PageView With {.Multiline = True, .ReadOnly = True, .HideSelection = False,
                                                      .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        Private Queued As PendingLoad
        Private Doc As GeckoDomDocument
        Private ReadOnly Spans As New List(Of Span)
        Private LinkUnder As String = "", ImageUnder As String = ""
        Private _StatusText As String = ""
        Private _SecurityState As GeckoSecurityState = GeckoSecurityState.Insecure
        Private _ReferrerUrl As New Uri("about:blank")

        Public Sub New()
            View.ContextMenu = New ContextMenu
            Controls.Add(View)
            Show(New GeckoDomDocument(New Uri("about:blank"), "", "text/html") With {.ReadyState = "complete"})
        End Sub

        Public ReadOnly Property History As New GeckoSessionHistory
        ''' <summary>
        ''' This stub never reads NoDefaultContextMenu. The constructor gives the view an empty
        ''' ContextMenu whatever its value, whereas GeckoFX shows its built-in page menu unless this
        ''' property is True.
        ''' </summary>
        Public Property NoDefaultContextMenu As Boolean

        Public ReadOnly Property Window As GeckoWindow
            Get
                Return New GeckoWindow(Me)
            End Get
        End Property

        Public ReadOnly Property Url As Uri
            Get
                Return Doc.Url
            End Get
        End Property

        Public ReadOnly Property Document As GeckoDomDocument
            Get
                Return Doc
            End Get
        End Property

        Public ReadOnly Property DomDocument As GeckoDomDocument
            Get
                Return Doc
            End Get
        End Property

        Public ReadOnly Property DocumentTitle As String
            Get
                Return Doc.Title
            End Get
        End Property

        Public ReadOnly Property StatusText As String
            Get
                Return _StatusText
            End Get
        End Property

        Public ReadOnly Property SecurityState As GeckoSecurityState
            Get
                Return _SecurityState
            End Get
        End Property

        Public ReadOnly Property ReferrerUrl As Uri
            Get
                Return _ReferrerUrl
            End Get
        End Property

        Friend ReadOnly Property PageText As String
            Get
                Return View.Text
            End Get
        End Property

        Public ReadOnly Property CanGoBack As Boolean
            Get
                Return History.Index > 0
            End Get
        End Property

        Public ReadOnly Property CanGoForward As Boolean
            Get
                Return History.Index < History.Count - 1
            End Get
        End Property

        ' ---------------- Loading ----------------

        Public Sub Navigate(url As String)
            Navigate(url, GeckoLoadFlags.None, Nothing, Nothing)
        End Sub

        Public Sub Navigate(url As String, flags As GeckoLoadFlags)
            Navigate(url, flags, Nothing, Nothing)
        End Sub

        ''' <summary>Queues the load on the message loop and returns before any event.</summary>
        Public Sub Navigate(url As String, flags As GeckoLoadFlags, referrer As String, postData As Object)
            ' This stub ignores flags and postData, so every http load is a GET, unlike GeckoFX,
            ' which posts postData. The referrer only sets ReferrerUrl and is never sent with the
            ' request.
            url = If(url, "").Trim()
            If url = "" Then
                Queued = Nothing
                Return
            End If
            If File.Exists(url) Then
                url = Path.GetFullPath(url)
            ElseIf Not Regex.IsMatch(url, "^[a-zA-Z][a-zA-Z0-9+.-]*:(?!\d)") Then
                url = "http://" & url
            End If
            Queue(New PendingLoad With {.Address = New Uri(url), .Referrer = referrer})
        End Sub

        Public Sub [Stop]()
            ' This stub's Stop only drops a load still waiting on the message loop. A fetch that
            ' has started runs to its end, unlike GeckoFX, which aborts the load in progress.
            Queued = Nothing
        End Sub

        Public Sub GoBack()
            If CanGoBack Then MoveInHistory(History.Index - 1)
        End Sub

        Public Sub GoForward()
            If CanGoForward Then MoveInHistory(History.Index + 1)
        End Sub

        Private Sub MoveInHistory(index As Integer)
            Queue(New PendingLoad With {.Address = History(index).Url, .HistoryIndex = index})
        End Sub

        Private Sub Queue(load As PendingLoad)
            Queued = load
            If Not IsHandleCreated Then CreateHandle()
            BeginInvoke(New Action(Of PendingLoad)(AddressOf Run), load)
        End Sub

        Private Sub Run(load As PendingLoad)
            If load IsNot Queued Then Return
            Queued = Nothing
            Dim navigating As New GeckoNavigatingEventArgs(load.Address)
            RaiseEvent Navigating(Me, navigating)
            If navigating.Cancel Then Return
            Doc.ReadyState = "loading"
            SetStatus("Loading " & load.Address.AbsoluteUri)

            Dim page As GeckoDomDocument
            Dim security As GeckoSecurityState = GeckoSecurityState.Insecure
            Try
                ' This stub fetches synchronously on the UI thread, so the window does not respond
                ' until the response arrives or a request times out. GeckoFX loads in the
                ' background.
                page = Fetch(load.Address, security)
            Catch ex As CertificateException
                Dim nss As New Events.GeckoNSSErrorEventArgs(ex.Address)
                RaiseEvent NSSError(Me, nss)
                If nss.Handled Then Return
                ShowErrorPage(ex.Address)
                Return
            Catch ex As Exception
                ShowErrorPage(load.Address)
                Return
            End Try
            If page Is Nothing Then
                Doc.ReadyState = "complete"
                SetStatus("")
                Return
            End If

            Dim couldGoBack As Boolean = CanGoBack
            If load.HistoryIndex < 0 Then History.Add(page.Url) Else History.Index = load.HistoryIndex
            _ReferrerUrl = New Uri(If(String.IsNullOrEmpty(load.Referrer), "about:blank", load.Referrer))
            Show(page)
            If CanGoBack <> couldGoBack Then RaiseEvent CanGoBackChanged(Me, EventArgs.Empty)
            RaiseEvent Navigated(Me, New GeckoNavigatedEventArgs(page.Url, False))
            _SecurityState = security
            RaiseEvent SecurityStateChanged(Me, EventArgs.Empty)
            page.ReadyState = "complete"
            SetStatus("")
            RaiseEvent DocumentCompleted(Me, EventArgs.Empty)
        End Sub

        Private Sub SetStatus(text As String)
            _StatusText = text
            RaiseEvent StatusTextChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>An empty document at the address that failed, then Navigated, and no more.</summary>
        Private Sub ShowErrorPage(address As Uri)
            ' GeckoFX shows its own error page text where this stub leaves the document empty.
            Show(New GeckoDomDocument(address, "", "text/html") With {.ReadyState = "complete"})
            RaiseEvent Navigated(Me, New GeckoNavigatedEventArgs(address, True))
        End Sub

        Private Class CertificateException
            Inherits Exception
            Public ReadOnly Address As Uri

            Public Sub New(address As Uri)
                Me.Address = address
            End Sub
        End Class

        ''' <summary>The document at the address, or Nothing when its content went to LauncherDialog.</summary>
        Private Function Fetch(address As Uri, ByRef security As GeckoSecurityState) As GeckoDomDocument
            Select Case address.Scheme
                Case "about"
                    Return New GeckoDomDocument(address, "", "text/html")
                Case "view-source"
                    Dim source As GeckoDomDocument = Fetch(New Uri(address.AbsoluteUri.Substring("view-source:".Length)), security)
                    If source Is Nothing Then Return Nothing
                    Return New GeckoDomDocument(address, PlainText(source.Html), "text/plain")
                Case "file"
                    Return MakeDocument(address, File.ReadAllBytes(address.LocalPath), FileType(address.LocalPath), Nothing)
            End Select

            For redirects As Integer = 0 To 10
                Dim request As HttpWebRequest = CType(WebRequest.Create(address), HttpWebRequest)
                request.AllowAutoRedirect = False
                request.KeepAlive = False
                request.Timeout = 15000
                Dim certificateFailed As Boolean = False
                Dim state As GeckoSecurityState = GeckoSecurityState.Insecure
                Dim target As Uri = address
                request.ServerCertificateValidationCallback =
                    Function(sender, certificate, chain, errors)
                        If errors = SslPolicyErrors.None Then
                            state = GeckoSecurityState.Secure
                        ElseIf CertOverrideService.Holds(target) Then
                            state = GeckoSecurityState.Broken
                        Else
                            certificateFailed = True
                        End If
                        Return Not certificateFailed
                    End Function
                Dim response As HttpWebResponse
                Try
                    response = CType(request.GetResponse(), HttpWebResponse)
                Catch ex As WebException When certificateFailed
                    Throw New CertificateException(address)
                Catch ex As WebException When ex.Response IsNot Nothing
                    response = CType(ex.Response, HttpWebResponse)
                End Try
                Using response
                    Dim location As String = response.Headers("Location")
                    If CInt(response.StatusCode) \ 100 = 3 AndAlso Not String.IsNullOrEmpty(location) Then
                        address = New Uri(address, location)
                        RaiseEvent Redirecting(Me, New GeckoRedirectingEventArgs(address))
                        Continue For
                    End If
                    security = state
                    Using body As Stream = response.GetResponseStream(), copy As New MemoryStream
                        body.CopyTo(copy)
                        Return MakeDocument(address, copy.ToArray(), response.ContentType, response.Headers("Content-Disposition"))
                    End Using
                End Using
            Next
            Throw New WebException("Too many redirects")
        End Function

        Private Function MakeDocument(address As Uri, content As Byte(), contentType As String, disposition As String) As GeckoDomDocument
            Dim type As String = If(contentType, "").ToLower()
            Dim attachment As Boolean = If(disposition, "").ToLower().Contains("attachment")
            If attachment OrElse Not (type.StartsWith("text/") OrElse type.StartsWith("image/") OrElse type.Contains("html") OrElse type.Contains("xml")) Then
                Dim name As String = Regex.Match(If(disposition, ""), "filename=""?([^"";]+)").Groups(1).Value
                If name = "" Then name = Path.GetFileName(address.LocalPath)
                LauncherDialog.Raise(Me, New LauncherDialogEvent(Me, address.AbsoluteUri, name))
                Return Nothing
            End If
            Dim charset As String = Regex.Match(type, "charset=([\w-]+)").Groups(1).Value
            Dim text As String = If(charset = "", Encoding.UTF8, Encoding.GetEncoding(charset)).GetString(content)
            If type.StartsWith("image/") Then
                text = "<img src=""" & address.AbsoluteUri & """>"
            ElseIf Not (type.Contains("html") OrElse type.Contains("xml")) Then
                text = PlainText(text)
            End If
            Return New GeckoDomDocument(address, text, type)
        End Function

        Private Shared Function PlainText(text As String) As String
            Return "<pre>" & Regex.Replace(WebUtility.HtmlEncode(text), "\r?\n", "<br>") & "</pre>"
        End Function

        Private Shared Function FileType(fileName As String) As String
            Dim extension As String = Path.GetExtension(fileName).ToLower()
            Select Case extension
                Case ".htm", ".html", ".xhtml"
                    Return "text/html"
                Case ".xml", ".svg"
                    Return "text/xml"
                Case ".txt", ".css", ".js", ".csv"
                    Return "text/plain"
                Case ".gif", ".jpg", ".jpeg", ".png", ".bmp", ".ico", ".xbm", ".art"
                    Return "image/" & extension.Substring(1)
                Case Else
                    Return "application/octet-stream"
            End Select
        End Function

        ' ---------------- Showing a page ----------------

        Private Overloads Sub Show(page As GeckoDomDocument)
            Doc = page
            page.Owner = Me
            Redraw(page)
        End Sub

        ''' <summary>Draws the document's text, and remembers where its links and images stand.</summary>
        Friend Sub Redraw(page As GeckoDomDocument)
            If page IsNot Doc Then Return
            Spans.Clear()
            LinkUnder = "" : ImageUnder = ""
            Dim html As String = Regex.Replace(page.Html, "<(script|style|title)\b.*?</\1\s*>|<!--.*?-->", "",
                                               RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim text As New StringBuilder
            Dim link As Span = Nothing
            Dim editable As Boolean = False
            For Each m As Match In Regex.Matches(html, "<(/?)(\w+)([^>]*)>|[^<]+|<")
                Dim name As String = m.Groups(2).Value.ToLower()
                If Not m.Groups(2).Success Then
                    text.Append(WebUtility.HtmlDecode(Regex.Replace(m.Value, "\s+", " ")))
                ElseIf Regex.IsMatch(name, "^(br|p|div|li|tr|h[1-6]|hr)$") Then
                    text.Append(vbCrLf)
                ElseIf name = "a" AndAlso m.Groups(1).Value = "/" Then
                    If link IsNot Nothing Then
                        link.Length = text.Length - link.Start
                        Spans.Add(link)
                        link = Nothing
                    End If
                ElseIf name = "a" AndAlso Attribute(m, "href") IsNot Nothing Then
                    link = New Span With {.Start = text.Length, .Address = Absolute(Attribute(m, "href")),
                                          .Target = If(Attribute(m, "target"), "")}
                ElseIf name = "img" Then
                    Dim alt As String = Attribute(m, "alt")
                    Dim label As String = "[" & If(String.IsNullOrEmpty(alt), "image", alt) & "]"
                    Spans.Add(New Span With {.Start = text.Length, .Length = label.Length, .IsImage = True,
                                             .Address = Absolute(If(Attribute(m, "src"), ""))})
                    text.Append(label)
                ElseIf name = "body" Then
                    editable = editable OrElse Attribute(m, "contenteditable") IsNot Nothing
                End If
            Next
            View.ReadOnly = Not editable
            View.Text = text.ToString()
        End Sub

        Private Shared Function Attribute(tag As Match, name As String) As String
            Dim m As Match = Regex.Match(tag.Groups(3).Value, "\b" & name & "\b(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]*)))?",
                                         RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return WebUtility.HtmlDecode(m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value)
        End Function

        Private Function Absolute(address As String) As String
            Dim result As Uri = Nothing
            If Uri.TryCreate(Doc.Url, address, result) Then Return result.AbsoluteUri
            Return address
        End Function

        ' ---------------- Pointer, keys, commands ----------------

        Private Function SpanAt(location As Point, image As Boolean) As Span
            Dim index As Integer = View.GetCharIndexFromPosition(location)
            Return Spans.Find(Function(s) s.IsImage = image AndAlso index >= s.Start AndAlso index < s.Start + s.Length)
        End Function

        Private Sub View_MouseUp(sender As Object, e As MouseEventArgs) Handles View.MouseUp
            If e.Button = MouseButtons.Right Then
                Dim link As Span = SpanAt(e.Location, False), image As Span = SpanAt(e.Location, True)
                LinkUnder = If(link Is Nothing, "", link.Address)
                ImageUnder = If(image Is Nothing, "", image.Address)
                RaiseEvent ShowContextMenu(Me, New GeckoContextMenuEventArgs(LinkUnder))
            ElseIf e.Button = MouseButtons.Left Then
                RaiseEvent DomClick(Me, New DomEventArgs)
                Dim link As Span = SpanAt(e.Location, False)
                If link Is Nothing OrElse View.SelectionLength > 0 Then Return
                ' Only the target _blank asks for a new window here. Any other named target loads
                ' in this same browser, where GeckoFX would use the frame or window of that name.
                If link.Target.ToLower() = "_blank" Then
                    Dim window As New GeckoCreateWindow2EventArgs(link.Address, 0)
                    RaiseEvent CreateWindow2(Me, window)
                    ' This stub never reads the WebBrowser a handler may set on the event. If no
                    ' handler cancels, the link loads here, whereas GeckoFX loads it into the
                    ' browser given there.
                    If Not window.Cancel Then Navigate(link.Address)
                Else
                    Navigate(link.Address, GeckoLoadFlags.IsLink, Url.AbsoluteUri, Nothing)
                End If
            End If
        End Sub

        Private Sub View_KeyDown(sender As Object, e As KeyEventArgs) Handles View.KeyDown
            RaiseEvent DomKeyDown(Me, New DomKeyEventArgs(e.Alt))
        End Sub

        Public ReadOnly Property CanCopySelection As Boolean
            Get
                Return View.SelectionLength > 0
            End Get
        End Property

        Public ReadOnly Property CanCutSelection As Boolean
            Get
                Return Not View.ReadOnly AndAlso View.SelectionLength > 0
            End Get
        End Property

        Public ReadOnly Property CanPaste As Boolean
            Get
                Return Not View.ReadOnly AndAlso Clipboard.ContainsText()
            End Get
        End Property

        Public ReadOnly Property CanCopyImageLocation As Boolean
            Get
                Return ImageUnder <> ""
            End Get
        End Property

        Public ReadOnly Property CanCopyImageContents As Boolean
            Get
                Return ImageUnder <> ""
            End Get
        End Property

        Public Sub CopySelection()
            If CanCopySelection Then Clipboard.SetText(View.SelectedText)
        End Sub

        Public Sub CutSelection()
            If CanCutSelection Then View.Cut()
        End Sub

        Public Function Paste() As Boolean
            If Not CanPaste Then Return False
            View.Paste()
            Return True
        End Function

        Public Sub SelectAll()
            View.SelectAll()
        End Sub

        Public Sub CopyLinkLocation()
            If LinkUnder <> "" Then Clipboard.SetText(LinkUnder)
        End Sub

        Public Sub CopyImageLocation()
            If ImageUnder <> "" Then Clipboard.SetText(ImageUnder)
        End Sub

        Public Sub CopyImageContents()
            If ImageUnder = "" Then Return
            ' This stub downloads the image again, synchronously on the UI thread, where GeckoFX
            ' copies the picture it already shows.
            Using client As New WebClient, picture As New MemoryStream(client.DownloadData(ImageUnder))
                Clipboard.SetImage(New Bitmap(Image.FromStream(picture)))
            End Using
        End Sub

        Public Sub ViewSource(url As String)
            Navigate("view-source:" & url)
        End Sub

        Public Sub SaveDocument(fileName As String)
            File.WriteAllText(fileName, Doc.Html)
        End Sub

        Public Sub ShowPageProperties()
            ShowPageProperties(Doc)
        End Sub

        Public Sub ShowPageProperties(document As GeckoDomDocument)
            MessageBox.Show("Title: " & document.Title & vbCrLf &
                            "Address: " & document.Url.AbsoluteUri & vbCrLf &
                            "Type: " & document.ContentType & vbCrLf &
                            "Size: " & Encoding.UTF8.GetByteCount(document.Html) & " bytes", "Page Properties")
        End Sub

    End Class

End Namespace
