' A browser tab form that hosts one GeckoWebBrowser docked in Panel2 and connects the toolbar,
' menus, a custom right-click menu, history drop-downs, downloads, certificate prompts and
' printing to it. The PAGE_ERROR flag is the shared state: Stop and error pages set it, the
' Navigating handler cancels loads while it is True, and the user-driven navigation paths clear it
' before calling Navigate. Navigating swaps Button1 to a busy image, and DocumentCompleted
' restores it, passes the URL to NAV_ and toggles Stop and Reload. Load must run before the
' browser is used, and Form_Close_App undoes its shared download handler and releases the browser.
' Printing either screen-captures the window into a PrintDocument, or loads the URL into a hidden
' second browser and prints that once it has loaded.
Imports Gecko
Imports Gecko.DOM
Imports Gecko.Events
Imports Gecko.WebIDL

Public Class GeckoFX_Web
    ''' <summary>
    ''' The one browser this tab owns. Load docks it into Panel2, and Form_Close_App releases it and
    ''' sets the field to Nothing, so no member can use it after closing.
    ''' </summary>
    Public WithEvents GeckoWebBrowser1 As New GeckoWebBrowser
    ''' <summary>
    ''' Navigation gate read by GeckoWebBrowser1_Navigating: while True, each load in this tab is
    ''' cancelled.
    ''' </summary>
    Dim PAGE_ERROR As Boolean = False
    ''' <summary>
    ''' Chooses the search prefix in ToolStripComboBox2_KeyDown: 0 picks G_SEARCH and any other
    ''' value picks B_SEARCH. The Google and Bing menu items set 0 and 1.
    ''' </summary>
    Public SEARCH_ENGINE As Integer = 0
    ''' <summary>
    ''' Back drop-down, emptied and refilled from the browser history on every MouseUp of
    ''' ToolStripButton5.
    ''' </summary>
    Dim WithEvents mnuBack_History As New ContextMenuStrip
    Dim WithEvents mnuForward_history As New ContextMenuStrip
    Dim ForwardHistory As Boolean = False


    ''' <summary>Cleanup resources</summary>
    Private Sub Form_Close_App()
        ' Each top-level control's direct children are disposed first, then the control itself if
        ' it is not already disposed. Reached both from FormClosed and from the Exit menu item.
        Try
            'Dispose controls within Controls collection
            For Each ctr As Control In Controls
                For Each child As Control In ctr.Controls
                    child.Dispose()
                Next
                If Not (ctr.IsDisposed) Then
                    ctr.Dispose()
                End If
            Next

            ' Removes the shared download handler added in Load, so downloads no longer reach this
            ' tab once it is closed.
            RemoveHandler LauncherDialog.Download, AddressOf LauncherDialog_Download
            'Free COM object on UI thread
            Gecko.Xpcom.FreeComObject(GeckoWebBrowser1)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            'Do not try to call Dispose again on browser in FormClosed
            GeckoWebBrowser1 = Nothing

            ' Runs even after a failure in the cleanup above, so the form is disposed once cleanup
            ' has started.
            Me.Dispose()
        End Try
    End Sub

    Private Sub GeckoFX_Web_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        Form_Close_App()
    End Sub

    Private Sub GeckoFX_Web_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        Me.KeyDown
        ' Each Alt keydown flips the menu bar, showing it when hidden and hiding it when visible.
        ' The same toggle sits in ToolStrip1_KeyDown and GeckoWebBrowser1_DomKeyDown, so Alt is
        ' handled from the form, the toolbar and the page.
        If e.Alt = True And MenuStrip1.Visible = False Then
            MenuStrip1.Visible = True
        Else
            If e.Alt = True And MenuStrip1.Visible = True Then
                MenuStrip1.Visible = False
            End If
        End If
    End Sub

    Private Sub GeckoFX_Web_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Panel2.Controls.Add(GeckoWebBrowser1)
        GeckoWebBrowser1.Dock = DockStyle.Fill
        ' Gecko's own menu is turned off, so right-clicks go to GeckoWebBrowser1_ShowContextMenu,
        ' which builds its own menu.
        GeckoWebBrowser1.NoDefaultContextMenu = True
        ' LauncherDialog.Download is reached through the type name, so it is a shared event. Each
        ' tab that loads adds one more handler until it closes, and every download reaches all of them.
        AddHandler LauncherDialog.Download, AddressOf LauncherDialog_Download
        ' These handlers are attached here rather than through Handles clauses, so they exist only
        ' after Load has run.
        AddHandler GeckoWebBrowser1.ShowContextMenu, AddressOf GeckoWebBrowser1_ShowContextMenu
        AddHandler GeckoWebBrowser1.SecurityStateChanged, AddressOf GeckoSecurity

        AddHandler GeckoWebBrowser1.NSSError,
                   AddressOf GeckoWebBrowser1_NSSError

    End Sub


    Private Sub GeckoFX_Web_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Gives the address box whatever toolbar width the other items leave. Example: toolbar
        ' 1000, ToolStripButton2 24 (x3.2 = 76.8), Button1 24 (x3 = 72), split button 32 and
        ' search box 250 give 1000 - 76.8 - 72 - 32 - 250 + 10 = 579.2, stored as 579 in the
        ' Integer Width.
        ToolStripComboBox1.Width = ToolStrip1.Width - ToolStripButton2.Width * 3.2 - Button1.Width * 3 - _
                                   ToolStripSplitButton1.Width - ToolStripComboBox2.Width + 10
        ' Keeps the status strip 17 pixels narrower than the form.
        StatusStrip1.Width = Me.Width - 17
    End Sub

    ''' <summary>
    ''' Reached from the Clear History context-menu item.
    ''' </summary>
    Private Sub ClearHistory(sender As Object, e As Object)
        ForwardHistory = False
        Dim elem As GeckoHtmlElement = GeckoWebBrowser1.DomDocument.DocumentElement
        Try
            ' Only a non-empty history resets the address box, caption and back button and is
            ' purged and cleared.
            If GeckoWebBrowser1.History.Count > 0 Then
                'Purge if only history is > 0
                'Reset Text and combobox to nothing
                ToolStripComboBox1.Text = "about:blank"
                Me.Text = "New Tab"
                GeckoWebBrowser1.History.Purge(GeckoWebBrowser1.History.Count)
                MsgBox("Recent history purged!", MsgBoxStyle.Information, "Browser History")
                Me.ToolStripButton5.Enabled = False
                GeckoWebBrowser1.History.Clear()
            End If
        Catch ex As Exception

        Finally
            ' The Finally block runs even when the history was empty, so the notice, the
            ' DELETE_CACHE(False) call and the reset tab icon happen on every use.
            elem.InnerHtml = "<BR> History Cleared Cleared...<BR><BR> -GeckoFox <BR>"
            Call DELETE_CACHE(False)
            GeckoFX.TabControl1.TabPages.Item(Me).Icon = My.Resources.Doc
        End Try
    End Sub

    Private Sub GeckoWebBrowser1_NSSError(ByVal sender As Object, ByVal e As Gecko.Events.GeckoNSSErrorEventArgs)
        ' The default button is No. Choosing No returns without touching e.Handled.
        If MessageBox.Show("The security certificate of " & e.Uri.Host & " is not trusted." & ControlChars.NewLine &
                           "Do you want to continue anyway?", "Certificate Error", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Exit Sub
        End If
        ' The certificate is recorded for this URI, and the page is then requested again with the
        ' current URL as referrer, or Nothing when there is no current URL.
        CertOverrideService.RememberRecentBadCert(e.Uri)
        Dim constUrl As Uri = GeckoWebBrowser1.Url
        GeckoWebBrowser1.Navigate(e.Uri.AbsoluteUri, GeckoLoadFlags.FirstLoad, IIf(Not constUrl Is Nothing, constUrl.AbsoluteUri, Nothing), Nothing)
        e.Handled = True
    End Sub

    'My Menus and commands button is here 
    Private Sub C_menu_Open_Click(sender As Object, e As Object)
        ' The link reaches the new tab through the clipboard: CopyLinkLocation puts it there and
        ' Navigate reads it back. As a result, the user's clipboard text is replaced by the link.
        Dim new_ As New GeckoFX_Web
        GeckoWebBrowser1.CopyLinkLocation()
        GeckoFX.TabControl1.TabPages.Add(new_)
        new_.GeckoWebBrowser1.Navigate(My.Computer.Clipboard.GetText(), GeckoLoadFlags.IsLink, GeckoWebBrowser1.ReferrerUrl.AbsoluteUri, Nothing)
        new_ = Nothing
    End Sub

    Private Sub C_menu_CopyImage_Content_Click(sender As Object, e As Object)
        GeckoWebBrowser1.CopyImageContents()
    End Sub
    Private Sub C_menu_CopyImage_Click(sender As Object, e As Object)
        GeckoWebBrowser1.CopyImageLocation()
    End Sub
    Private Sub C_menu_CopyLink_Click(sender As Object, e As Object)
        GeckoWebBrowser1.CopyLinkLocation()
    End Sub
    Private Sub C_menu_CopySelect_Click(sender As Object, e As Object)
        GeckoWebBrowser1.CopySelection()
    End Sub
    Private Sub C_menu_Cut_Click(sender As Object, e As Object)
        GeckoWebBrowser1.CutSelection()
    End Sub
    Private Sub C_menu__Paste_Click(sender As Object, e As Object)
        GeckoWebBrowser1.Paste()
    End Sub
    Private Sub C_menu__Select_All_Click(sender As Object, e As Object)
        GeckoWebBrowser1.SelectAll()
    End Sub
    Private Sub C_menu__Page_Prop_Click(sender As Object, e As Object)
        GeckoWebBrowser1.ShowPageProperties(GeckoWebBrowser1.DomDocument)
    End Sub
    ''' <summary>
    ''' Any exception from GoBack is discarded, and the same applies to GoForward below.
    ''' </summary>
    Private Sub web_back(sender As Object, e As Object)
        Try
            GeckoWebBrowser1.GoBack()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub web_next(sender As Object, e As Object)
        Try
            GeckoWebBrowser1.GoForward()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub web_refresh(sender As Object, e As Object)
        ' Reloads by navigating again to the address-box text, not to the browser's current URL.
        ' The document is blanked first and PAGE_ERROR is cleared so the Navigating handler lets
        ' the load through. An empty address box makes this do nothing.
        If Not String.IsNullOrEmpty(ToolStripComboBox1.Text) Then
            Dim elem As GeckoHtmlElement = GeckoWebBrowser1.Document.DocumentElement
            elem.InnerHtml = ""
            PAGE_ERROR = False
            GeckoWebBrowser1.Navigate(ToolStripComboBox1.Text)
        End If
    End Sub
    Private Sub About(sender As Object, e As Object)
        GeckoFX_About.Show()
    End Sub

    Private Sub P_Source(sender As Object, e As Object)
        ' The context menu disables this entry for any about: address.
        GeckoWebBrowser1.ViewSource(GeckoWebBrowser1.Url.AbsoluteUri)
    End Sub

    'Navigate to the url
    Private Sub ToolStripComboBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles ToolStripComboBox1.KeyDown
        Dim url As String = ToolStripComboBox1.Text
        ' Cleared on every key pressed in the address box, not only on Enter, so typing alone
        ' lifts the block left by Stop or by an error page.
        PAGE_ERROR = False
        Try
            If e.KeyValue = Keys.Enter Then
                'do not navigate to a blank page
                If url.StartsWith("about:blank") Then
                    Exit Sub
                ElseIf Not String.IsNullOrEmpty(url) Then
                    GeckoWebBrowser1.Navigate(url, GeckoLoadFlags.None)
                End If
            End If

        Catch ex As Exception
            ' A failed Navigate is shown by overwriting the current document with a short notice.
            Dim elem As GeckoHtmlElement = GeckoWebBrowser1.DomDocument.DocumentElement
            elem.InnerHtml = "<BR> Sorry webpage not found!<BR>"
        End Try
    End Sub


    'History back -------------------------------
    Private Sub ToolStripButton5_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
        Handles ToolStripButton5.MouseUp
        Dim ItemCount As Integer
        Try
            mnuBack_History.Items.Clear()
            ' Each entry is labelled with its 1-based history position, the text " \\ " and the
            ' full URL, for example "3 \\ " followed by the URL. The click handlers split on that
            ' separator to get the URL back. Entries for which DETECT_EXT returns True are left
            ' out, and the list passes through DEL_DUPLICATE_ before it is shown at the mouse
            ' point relative to ToolStrip1.
            For ItemCount = 0 To GeckoWebBrowser1.History.Count - 1
                If DETECT_EXT(GeckoWebBrowser1.History.Item(ItemCount).Url.AbsoluteUri.ToUpper) = False Then
                    mnuBack_History.Items.Add(ItemCount + 1 & " \\ " & GeckoWebBrowser1.History.Item(ItemCount).Url.AbsoluteUri, My.Resources.folder_web.ToBitmap)
                End If
            Next ItemCount
            DEL_DUPLICATE_(mnuBack_History)
            mnuBack_History.Show(ToolStrip1, e.Location.X, e.Location.Y)
        Catch ex As Exception

        Finally
        End Try
    End Sub

    'navigate to history of back item url

    Private Sub mnuBack_History_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) _
        Handles mnuBack_History.ItemClicked
        Try
            ' Only an item that is highlighted when clicked starts a navigation. Splitting on the
            ' two-backslash separator leaves the index in str(0), and in str(1) the URL together
            ' with the space that followed the separator. PAGE_ERROR is cleared first so
            ' Navigating does not cancel the load.
            If e.ClickedItem.Selected = True Then
                ForwardHistory = True
                PAGE_ERROR = False
                Dim str As String()
                str = Split(e.ClickedItem.Text, "\\")
                GeckoWebBrowser1.Navigate(str(1))
            End If
            ' Set whether or not a navigation started; DocumentCompleted swaps the image back.
            Button1.Image = My.Resources._131
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Back")
        End Try
    End Sub
    'HIstory Forward-----------------------------------
    Private Sub ToolStripButton4_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim ItemCount As Integer
        Try
            mnuForward_history.Items.Clear()
            ' Fills the forward drop-down from the entire history list, using the same labels,
            ' DETECT_EXT filter and DEL_DUPLICATE_ pass as the back drop-down.
            For ItemCount = 0 To GeckoWebBrowser1.History.Count - 1
                If DETECT_EXT(GeckoWebBrowser1.History.Item(ItemCount).Url.AbsoluteUri.ToUpper) = False Then
                    mnuForward_history.Items.Add(ItemCount + 1 & " \\ " & GeckoWebBrowser1.History.Item(ItemCount).Url.AbsoluteUri, My.Resources.folder_web.ToBitmap)
                End If
            Next ItemCount
            DEL_DUPLICATE_(mnuForward_history)
            mnuForward_history.Show(Me.ToolStrip1, e.Location.X, e.Location.Y)
        Catch ex As Exception

        Finally
        End Try
    End Sub
    'navigate to clicked url
    Private Sub mnuForward_history_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) _
        Handles mnuForward_history.ItemClicked
        Try
            ' Same parse as the back menu: str(1) holds the URL part of the label.
            If e.ClickedItem.Selected = True Then
                PAGE_ERROR = False
                Dim str As String()
                str = Split(e.ClickedItem.Text, "\\")
                GeckoWebBrowser1.Navigate(str(1))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Next")
        End Try
    End Sub
    'New Refreshed Command
    Private Sub ToolStripButton3_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton3.Click
        ' Same steps as web_refresh: blank the document, clear PAGE_ERROR, then load the
        ' address-box text.
        If Not String.IsNullOrEmpty(ToolStripComboBox1.Text) Then
            Dim elem As GeckoHtmlElement = GeckoWebBrowser1.Document.DocumentElement
            elem.InnerHtml = ""
            PAGE_ERROR = False
            GeckoWebBrowser1.Navigate(ToolStripComboBox1.Text)
        End If
    End Sub
    'New stop button function - If error occurs during navigating..
    Private Sub ToolStripButton2_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ' The cancellation notice is written into the current document before the flag is set and
        ' the stop request is sent.
        Dim elem As GeckoHtmlElement = GeckoWebBrowser1.Document.DocumentElement
        elem.InnerHtml = "<BR> Sorry! Navigation was cancelled by user.<BR>"
        ' After Stop, this flag blocks all further loads until PAGE_ERROR is cleared by the
        ' address bar, Go, Reload, a search or a history menu.
        PAGE_ERROR = True
        GeckoWebBrowser1.Navigate(Nothing, GeckoLoadFlags.StopContent)
    End Sub

    ' ----------------

    Private Sub SeiteneigenschaftenToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SeiteneigenschaftenToolStripMenuItem.Click

        GeckoWebBrowser1.ShowPageProperties()
    End Sub

    Private Sub DToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DToolStripMenuItem.Click
        Call Print_Web(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Prints through a second, off-screen browser. CreateControl raises HandleCreated, which loads
    ''' this tab's URL, and DocumentCompleted then schedules the print on a timer. TimerTick
    ''' disposes that browser, so it lasts only until one print attempt finishes.
    ''' </summary>
    Private Sub Print_Web(sender As Object, e As Object)
        Try
            Dim printer As New GeckoWebBrowser
            AddHandler printer.DocumentCompleted,
                       AddressOf PrintWebBrowser_DocumentCompleted
            AddHandler printer.HandleCreated,
                       AddressOf PrintWebBrowser_HandleCreated
            printer.CreateControl()
        Catch ex As Exception
            MsgBox(String.Format("Error trying to create GeckoWebBrowser: {0}", ex.Message))
        End Try
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) _
        Handles ToolStripMenuItem1.Click
        ' Opens an empty tab next to this one.
        Dim new_ As New GeckoFX_Web
        GeckoFX.TabControl1.TabPages.Add(new_)
        ' The new tab's address box is set to about:blank and its load is stopped.
        new_.ToolStripComboBox1.Text = "about:blank"
        new_.GeckoWebBrowser1.Navigate(Nothing, GeckoLoadFlags.StopContent)
    End Sub
    'Select local HTML file
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim ofd As New OpenFileDialog
        Try
            ' Each description|pattern pair becomes one entry in the file-type list, and the last
            ' entry shows all files.
            ofd.Filter = _
                "HTML Files (*.htm)|*.htm|HTML Files (*.html)|*.html|TextFiles(*.txt)|*.txt|Gif Files (*.gif)|*.gif|JPEG Files (*.jpg)|*.jpeg|PNG Files (*.png)|*.png|Art Files (*.art)|*.art|AU Fles (*.au)|*.au|AIFF Files (*.aif|*.aiff|XBM Files (*.xbm)|*.xbm|All Files (*.*)|*.*"
            ofd.Title = " Open File "
            ' The dialog result is not checked. A cancelled dialog leaves FileName empty, and the
            ' test below then skips navigation.
            ofd.ShowDialog()

            ' VB compares a string with Nothing as if Nothing were an empty string, so this is
            ' True for any non-empty file name.
            If ofd.FileName > Nothing Then
                GeckoWebBrowser1.Navigate(ofd.FileName, GeckoLoadFlags.FromExternal)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    'save page
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Call SavePage(Nothing, Nothing)
    End Sub

    Private Sub SavePage(sender As Object, e As Object)
        Dim sfd As New SaveFileDialog
        sfd.Filter = "HTML File (*.html)|*.html"
        sfd.Title = "GeckoFox Browser : Save Web Page"
        ' The page title is the suggested file name; an empty title leaves the name box empty.
        sfd.FileName = GeckoWebBrowser1.DocumentTitle
        If sfd.ShowDialog() = DialogResult.OK AndAlso Not String.IsNullOrEmpty(sfd.FileName) Then
            GeckoWebBrowser1.SaveDocument(sfd.FileName)
            MsgBox("File Saved to " & sfd.FileName, MsgBoxStyle.Information, "Success")
        End If
    End Sub
    'Cut copy paste select source---------------------

    Private Sub CutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CutToolStripMenuItem.Click
        ' Each edit command checks the matching Can... property first and does nothing when the
        ' browser reports the action as unavailable.
        If (GeckoWebBrowser1.CanCutSelection) Then
            GeckoWebBrowser1.CutSelection()
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        If (GeckoWebBrowser1.CanCopySelection) Then
            GeckoWebBrowser1.CopySelection()
        End If
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        If (GeckoWebBrowser1.CanPaste) Then
            GeckoWebBrowser1.Paste()
        End If
    End Sub

    Private Sub SelectedAllToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SelectedAllToolStripMenuItem.Click
        If (GeckoWebBrowser1.CanSelect) Then
            GeckoWebBrowser1.SelectAll()
        End If
    End Sub
    'About menu---------------------------------------
    Private Sub AboutUsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutUsToolStripMenuItem.Click
        GeckoFX_About.ShowDialog()
    End Sub

    'Searching in the google .. resize to fit the search box ----------- ------------------
    Private Sub ToolStripComboBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
        Handles ToolStripComboBox2.KeyDown
        Dim url As String = ToolStripComboBox2.Text
        ' Enter with a non-empty box builds the search URL. Comparing SEARCH_ENGINE with Nothing
        ' compares it with 0, the Integer default, so 0 uses G_SEARCH and 1 uses B_SEARCH. The
        ' text is escaped with Uri.EscapeDataString, so "a b&c" becomes "a%20b%26c".
        If (e.KeyCode = Keys.Enter And Not String.IsNullOrEmpty(ToolStripComboBox2.Text)) Then
            If SEARCH_ENGINE = Nothing Then
                url = G_SEARCH & Uri.EscapeDataString(url)
            Else
                url = B_SEARCH & Uri.EscapeDataString(url)
            End If
            ' Any load in progress is stopped, PAGE_ERROR is cleared and the search URL is put in
            ' the address box before the new load starts.
            GeckoWebBrowser1.Navigate(Nothing, GeckoLoadFlags.StopContent)

            PAGE_ERROR = False
            ToolStripComboBox1.Text = url
            GeckoWebBrowser1.Navigate(url)
        End If
    End Sub
    Private Sub ToolStripComboBox2_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox2.Click
        ' Widens the search box to 350 and gives the address box what remains, using the Resize
        ' formula without its +10. Clicking the address box sets the search box back to 250.
        ToolStripComboBox2.Width = 350
        ToolStripComboBox1.Width = ToolStrip1.Width - ToolStripButton2.Width * 3.2 - Button1.Width * 3 - _
                                   ToolStripSplitButton1.Width - ToolStripComboBox2.Width
        ToolStripComboBox2.Focus()
    End Sub
    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click


        ToolStripComboBox2.Width = 250
        ToolStripComboBox1.Width = ToolStrip1.Width - ToolStripButton2.Width * 3.2 - Button1.Width * 3 - _
                                  ToolStripSplitButton1.Width - ToolStripComboBox2.Width


    End Sub

    Private Sub GoogleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GoogleToolStripMenuItem.Click
        ToolStripSplitButton1.Image = GoogleToolStripMenuItem.Image
        SEARCH_ENGINE = 0
    End Sub

    Private Sub BingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BingToolStripMenuItem.Click
        ToolStripSplitButton1.Image = BingToolStripMenuItem.Image
        SEARCH_ENGINE = 1
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Exit runs the same cleanup as closing the tab.
        Call Form_Close_App()
    End Sub

    Private Sub ToolStrip1_KeyDown(sender As Object, e As KeyEventArgs) Handles ToolStrip1.KeyDown
        If e.Alt = True And MenuStrip1.Visible = False Then
            MenuStrip1.Visible = True
        Else
            If e.Alt = True And MenuStrip1.Visible = True Then
                MenuStrip1.Visible = False
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click



        Dim urlString As String = ToolStripComboBox1.Text

        ' Cleared before the checks, so pressing Go lifts the navigation block even when the
        ' address is blank or about:blank.
        PAGE_ERROR = False

        Try
            'do not navigate to a blank page
            If urlString.StartsWith("about:blank") Then
                Exit Sub
            ElseIf Not String.IsNullOrEmpty(urlString) Then
                GeckoWebBrowser1.Navigate(urlString, GeckoLoadFlags.None)
            End If

        Catch ex As Exception
            Dim elem As GeckoHtmlElement = GeckoWebBrowser1.DomDocument.DocumentElement
            elem.InnerHtml = "<BR> Sorry webpage not found!<BR>"
        End Try
    End Sub
    Private Sub GeckoWebBrowser1_CanGoBackChanged(sender As Object, e As EventArgs) _
        Handles GeckoWebBrowser1.CanGoBackChanged
        ' The back button follows CanGoBack; ClearHistory also disables it directly.
        ToolStripButton5.Enabled = GeckoWebBrowser1.CanGoBack
    End Sub
    'Create new window fix -------------
    Private Sub GeckoWebBrowser1_CreateWindow2(ByVal sender As Object, ByVal e As Gecko.GeckoCreateWindow2EventArgs) _
        Handles GeckoWebBrowser1.CreateWindow2
        Try

            ' A negative Flags value changes nothing, and the default window creation goes ahead.
            ' Otherwise the request is cancelled and the URL opens either in this tab or in a new
            ' GeckoFX_Web window.
            If e.Flags < 0 Then
            ElseIf Not DETECT_EXT(e.Uri.ToString) Then
                e.Cancel = True
                GeckoWebBrowser1.Navigate(e.Uri.ToString)
            Else
                e.Cancel = True
                Dim new_ As New GeckoFX_Web
                ' The popup is centred in the screen's working area using integer division, for
                ' example (1920 - 800) \ 2 = 560.
                new_.Location = New Point((My.Computer.Screen.WorkingArea.Width - new_.Width) \ 2, _
                                          (My.Computer.Screen.WorkingArea.Height - new_.Height) \ 2)
                ' The popup window gets no toolbar and no menu bar, stays on top and has a taskbar
                ' button.
                new_.ToolStrip1.Visible = False
                new_.MenuStrip1.Visible = False
                new_.MenuStrip1.Enabled = False
                new_.TopMost = True
                new_.ShowInTaskbar = True

                Threading.Thread.Sleep(25)
                new_.Show()
                ' The new window's browser is handed back through e.WebBrowser, and the requested
                ' URL is then loaded into it.
                e.WebBrowser = new_.GeckoWebBrowser1
                e.WebBrowser.Navigate(e.Uri.ToString)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub GeckoWebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As EventArgs) _
        Handles GeckoWebBrowser1.DocumentCompleted

        ' NAV_ receives the URL, the address box and the browser after each completed document,
        ' except for URLs containing /docs.google.com/.
        If Not GeckoWebBrowser1.Url.AbsoluteUri.ToLower.Contains("/docs.google.com/") Then _
            NAV_(GeckoWebBrowser1.Url.AbsoluteUri, ToolStripComboBox1, GeckoWebBrowser1)

        ' Stop is visible while the document is not yet complete, and Reload only once it is.
        ToolStripButton2.Visible = Not GeckoWebBrowser1.Document.ReadyState = "complete"
        ToolStripButton3.Visible = Not ToolStripButton2.Visible
        ' The caption becomes the document title only when that title is not empty; otherwise the
        ' text set in Navigated stays.
        If Not String.IsNullOrEmpty(GeckoWebBrowser1.DomDocument.Title) Then Me.Text = GeckoWebBrowser1.DomDocument.Title
        Button1.Image = My.Resources.arrow_right_double
    End Sub

    Private Sub GeckoWebBrowser1_DomClick(ByVal sender As Object, ByVal e As DomEventArgs) Handles GeckoWebBrowser1.DomClick
        ' Stops the click event from reaching any remaining listeners, including page listeners on
        ' ancestor elements.
        e.DomEvent.StopImmediatePropagation()
    End Sub

    Private Sub GeckoWebBrowser1_DomKeyDown(sender As Object, e As DomKeyEventArgs) Handles GeckoWebBrowser1.DomKeyDown
        ' Alt pressed inside the page toggles the menu bar the same way as the form and toolbar
        ' handlers.
        If e.AltKey = True And MenuStrip1.Visible = False Then
            MenuStrip1.Visible = True
        Else
            If e.AltKey = True And MenuStrip1.Visible = True Then
                MenuStrip1.Visible = False
            End If
        End If
    End Sub

    Private Sub GeckoWebBrowser1_Navigated(ByVal sender As Object, ByVal e As GeckoNavigatedEventArgs) _
        Handles GeckoWebBrowser1.Navigated

        ' Only an absolute URL replaces the address-box text.
        If GeckoWebBrowser1.Url.IsAbsoluteUri Then ToolStripComboBox1.Text = GeckoWebBrowser1.Url.AbsoluteUri
        Me.Text = "Navigating a New Web Address -GeckoFox"
        ' Each navigation resets the caption to "New Tab", and DocumentCompleted later replaces it
        ' with the page title if there is one.
        Me.Text = "New Tab"
        If e.IsErrorPage Then
            ' The error page is swapped for about:blank, and the report below is written into the
            ' document element. PAGE_ERROR is set only after this Navigate call, so the
            ' about:blank load is not itself cancelled by the Navigating handler.
            GeckoWebBrowser1.Navigate("about:blank")
            Dim elem As GeckoHtmlElement = GeckoWebBrowser1.Document.DocumentElement
            Dim err_report As String = _
                "<BR>An error occurred while downloading the data from the server. <BR>" & vbNewLine & _
                "It maybe the cause of the ff: <BR>" & vbNewLine & _
                " <BR>" & vbNewLine & _
                "1) Server doesn't exist or not found.<BR>" & vbNewLine & _
                "2) Network communication error.<BR>" & vbNewLine & _
                "3) Your firewall is blocking file of this type.<BR>" & vbNewLine & _
                "4) Your PC maybe infected by malware.<BR>" & vbNewLine & _
                "5) Remote server / Website error.<BR>" & vbNewLine & vbNewLine & _
                "<BR> Today is: " & Date.Now().ToString("F")
            ' From here on, Navigating cancels every load until the user navigates from the
            ' address bar, Go, Reload, a search or a history menu.
            PAGE_ERROR = e.IsErrorPage
            elem.InnerHtml = err_report
        Else
            ' The favicon is fetched only when Capture_ONLY_DNS_SAFEHOST returns True. It comes
            ' from the document's domain plus /favicon.ico and is used for both the form and its
            ' tab; a failure to set the tab icon is ignored.
            If Capture_ONLY_DNS_SAFEHOST(GeckoWebBrowser1.Document.Domain, ToolStripComboBox1) Then
                Icon = GetFavIcon(GeckoWebBrowser1.Document.Domain & "/favicon.ico")
                Try
                    GeckoFX.TabControl1.TabPages.Item(Me).Icon = Icon
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    Private Sub GeckoSecurity(sender As Object, e As Object)
        Try
            ' Maps the browser's security state to the status icon; any state other than the three
            ' named ones shows the unknown image.
            Select Case GeckoWebBrowser1.SecurityState
                Case GeckoSecurityState.Broken
                    TSecurity.Image = My.Resources.Unsafe 'Unsafe
                Case GeckoSecurityState.Insecure
                    TSecurity.Image = My.Resources.Balance 'Weak Security
                Case GeckoSecurityState.Secure
                    TSecurity.Image = My.Resources.Safe 'Safe
                Case Else
                    TSecurity.Image = My.Resources.Unknown 'Unknown
            End Select
        Catch ex As Exception

        End Try
    End Sub
    'Handle error if page cant be found on the server or time-out--------------
    Private Sub GeckoWebBrowser1_Navigating(ByVal sender As Object, ByVal e As GeckoNavigatingEventArgs) _
        Handles GeckoWebBrowser1.Navigating
        ' While PAGE_ERROR is True, every navigation in this tab is cancelled, link clicks
        ' included. Stop and error pages set it. Only address-bar Enter, Go, Reload, a search and
        ' the history menu clicks clear it.
        e.Cancel = PAGE_ERROR
        ' The Go button shows the busy image for every navigation attempt, cancelled ones
        ' included, and DocumentCompleted restores the arrow.
        Button1.Image = My.Resources._131
    End Sub


    'Show direction url plus note if have redirects----------------
    Private Sub GeckoWebBrowser1_Redirecting(ByVal sender As Object, ByVal e As GeckoRedirectingEventArgs) _
        Handles GeckoWebBrowser1.Redirecting
        ' A Static local in an instance method keeps its value per form instance and is never
        ' reset. The label therefore shows the total number of redirects in this tab: for example,
        ' 2 on one page and 1 on the next shows 3.
        Static n As Integer
        n = n + 1
        ToolStripStatusLabel1.Text = "Redirections: [ " & n & " ]  "
    End Sub

    Private Sub GeckoWebBrowser1_ShowContextMenu(sender As Object, e As GeckoContextMenuEventArgs)
        Try
            ' A new menu is built on every right-click. Each Add(...).Text call creates an item
            ' and then overwrites its text. With the "-" entries the layout is: 0 Open, 2 to 5
            ' copy items, 7 Cut, 8 Paste, 10 Select All, 11 Save, 13 Properties, 14 Preview, 15
            ' Print, 17 Back, 18 Next, 19 Refresh, 21 View Source, 22 Clear History, 24 About.
            Dim contextMenuStrip1 As ContextMenuStrip = New ContextMenuStrip
            contextMenuStrip1.Items.Add("Open").Text = "&Open link in new tab"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("CIC").Text = "&Copy Image Contents"
            contextMenuStrip1.Items.Add("CIL").Text = "&Copy Image Location"
            contextMenuStrip1.Items.Add("CLL").Text = "&Copy Link Location"
            contextMenuStrip1.Items.Add("CS").Text = "&Copy Selection"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("Cut").Text = "&Cut Selection"
            contextMenuStrip1.Items.Add("PC").Text = "&Paste Clipboard"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("SA").Text = "&Select All"
            contextMenuStrip1.Items.Add("SP").Text = "&Save Page as"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("SPP").Text = "&Show Page Properties"
            contextMenuStrip1.Items.Add("PP").Text = "&Print Preview Page"
            contextMenuStrip1.Items.Add("P").Text = "&Print Page"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("Back").Text = "&Back"
            contextMenuStrip1.Items.Add("Next").Text = "&Next"
            contextMenuStrip1.Items.Add("Refresh").Text = "&Refresh"
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("View Source")
            contextMenuStrip1.Items.Add("Clear History")
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items.Add("About")
            ' Everything is disabled first, and only the entries set below are enabled again, so
            ' the "-" entries stay disabled.
            For i As Integer = 0 To contextMenuStrip1.Items.Count - 1
                contextMenuStrip1.Items(i).Enabled = False
            Next
            contextMenuStrip1.Items(0).Enabled = Not String.IsNullOrEmpty(e.AssociatedLink)
            contextMenuStrip1.Items(2).Enabled = GeckoWebBrowser1.CanCopyImageContents
            contextMenuStrip1.Items(3).Enabled = GeckoWebBrowser1.CanCopyImageLocation
            contextMenuStrip1.Items(4).Enabled = Not String.IsNullOrEmpty(e.AssociatedLink)
            contextMenuStrip1.Items(5).Enabled = GeckoWebBrowser1.CanCopySelection And GeckoWebBrowser1.CanSelect
            ' This extra "-" is appended at index 25, after About, so it does not shift any index
            ' used below. Adding or removing any earlier item would shift every index in both the
            ' Enabled lines and the AddHandler lines.
            contextMenuStrip1.Items.Add("-")
            contextMenuStrip1.Items(7).Enabled = GeckoWebBrowser1.CanCutSelection
            contextMenuStrip1.Items(8).Enabled = GeckoWebBrowser1.CanPaste
            contextMenuStrip1.Items(10).Enabled = GeckoWebBrowser1.CanSelect And Not ToolStripComboBox1.Text.Contains _
                ("about:blank")
            contextMenuStrip1.Items(11).Enabled = True
            contextMenuStrip1.Items(13).Enabled = True
            ' Preview and Print are enabled only when isPrinterInstalled returns a non-empty
            ' string.
            contextMenuStrip1.Items(14).Enabled = Not String.IsNullOrEmpty(isPrinterInstalled())
            contextMenuStrip1.Items(15).Enabled = Not String.IsNullOrEmpty(isPrinterInstalled())
            ' Back is enabled whenever the history has any entry, and Refresh mirrors the enabled
            ' state of the Reload toolbar button.
            contextMenuStrip1.Items(17).Enabled = GeckoWebBrowser1.History.Count > 0
            contextMenuStrip1.Items(18).Enabled = GeckoWebBrowser1.CanGoForward
            contextMenuStrip1.Items(19).Enabled = ToolStripButton3.Enabled
            contextMenuStrip1.Items(21).Enabled = Not ToolStripComboBox1.Text.Contains("about:")
            contextMenuStrip1.Items(22).Enabled = GeckoWebBrowser1.History.Count > 0
            contextMenuStrip1.Items(24).Enabled = True
            GeckoWebBrowser1.ContextMenuStrip = contextMenuStrip1
            ' The menu is shown at the cursor, 25 pixels higher, converted to client coordinates
            ' with this form's PointToClient.
            contextMenuStrip1.Show(GeckoWebBrowser1, PointToClient(New Point(MousePosition.X, MousePosition.Y - 25)))
            contextMenuStrip1.Refresh()
            ' Click handlers are attached after Show. Because each right-click builds a fresh
            ' menu, each handler is attached once per menu.
            AddHandler contextMenuStrip1.Items(0).Click, AddressOf C_menu_Open_Click
            AddHandler contextMenuStrip1.Items(2).Click, AddressOf C_menu_CopyImage_Content_Click
            AddHandler contextMenuStrip1.Items(3).Click, AddressOf C_menu_CopyImage_Click
            AddHandler contextMenuStrip1.Items(4).Click, AddressOf C_menu_CopyLink_Click
            AddHandler contextMenuStrip1.Items(5).Click, AddressOf C_menu_CopySelect_Click
            AddHandler contextMenuStrip1.Items(7).Click, AddressOf C_menu_Cut_Click
            AddHandler contextMenuStrip1.Items(8).Click, AddressOf C_menu__Paste_Click
            AddHandler contextMenuStrip1.Items(10).Click, AddressOf C_menu__Select_All_Click
            AddHandler contextMenuStrip1.Items(11).Click, AddressOf SavePage
            AddHandler contextMenuStrip1.Items(13).Click, AddressOf C_menu__Page_Prop_Click
            AddHandler contextMenuStrip1.Items(14).Click, AddressOf Print_Preview
            AddHandler contextMenuStrip1.Items(15).Click, AddressOf Print_Web
            AddHandler contextMenuStrip1.Items(17).Click, AddressOf web_back
            AddHandler contextMenuStrip1.Items(18).Click, AddressOf web_next
            AddHandler contextMenuStrip1.Items(19).Click, AddressOf web_refresh
            AddHandler contextMenuStrip1.Items(21).Click, AddressOf P_Source
            AddHandler contextMenuStrip1.Items(22).Click, AddressOf ClearHistory
            AddHandler contextMenuStrip1.Items(24).Click, AddressOf About
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Context Menu")
        Finally
            GeckoWebBrowser1.ContextMenuStrip = Nothing 'Do not show Gecko's menu
        End Try
    End Sub

    Private Sub GeckoWebBrowser1_StatusTextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles GeckoWebBrowser1.StatusTextChanged

        Status.Text = GeckoWebBrowser1.StatusText
        ' The status strip is visible only while the document is still loading.
        StatusStrip1.Visible = Not GeckoWebBrowser1.Document.ReadyState = "complete"
    End Sub

    Private Sub LauncherDialog_Download(sender As Object, e As LauncherDialogEvent)
        ' Gecko's own handling of the download is cancelled at the start and again in Finally, so
        ' the request ends cancelled whichever branch runs.
        e.Cancel()
        Try
            Dim extension As String
            Dim filename As String = e.Url.ToString
            If e.Filename.Contains(".") Then
                ' Takes the text after the last dot. For example, "report.tar.gz" has length 13
                ' and its last dot at index 10, so Right with 13 - 11 = 2 characters gives "gz". A
                ' name without a dot is used whole.
                extension = Microsoft.VisualBasic.Right(e.Filename, (Len(e.Filename) - (e.Filename.LastIndexOf(".") + 1)))
            Else
                extension = e.Filename
            End If
            ' Any URL containing .pdf anywhere, case-insensitively, goes to mainForm.St_Download
            ' with one fixed target, Temp_PDF\Temp.pdf under the profile folder of the working
            ' directory. The old file is deleted first, and a failed delete, such as a missing
            ' file, is ignored.
            If e.Url.ToString.ToLower.Contains(".pdf") Then
                Dim mF As New mainForm
                Try
                    My.Computer.FileSystem.DeleteFile(Environment.CurrentDirectory & _
                                                      "\xulrunner\default.profile\Temp_PDF\Temp.pdf",
                                                      FileIO.UIOption.OnlyErrorDialogs, _
                                                      FileIO.RecycleOption.DeletePermanently)
                Catch ex As Exception
                End Try
                mF.St_Download(False, Environment.CurrentDirectory & "\xulrunner\default.profile\Temp_PDF\Temp.pdf",
                               e.Url.ToString)
            Else
                Try
                    ' Every other download asks for confirmation, with Cancel as the default
                    ' button.
                    Dim result As DialogResult = MessageBox.Show(
                              "Do you want to proceed downloading this file?" & ControlChars.NewLine &
                              "It may contain viruses that can harm your computer.",
                              "Download Alert", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, _
                              MessageBoxDefaultButton.Button2)
                    If result = DialogResult.OK Then
                        ' A usrDownload control is docked at the top of the download form, given
                        ' the full URL in its status label and a title, and then started.
                        Dim usrDownload_ As New usrDownload
                        download.Show()
                        download.Controls.Add(usrDownload_)
                        usrDownload_.Dock = DockStyle.Top
                        usrDownload_.ToolStripStatusLabel1.Text = filename
                        usrDownload_.Text = "Download: " & Microsoft.VisualBasic.Right(filename, _
                                                                                       (Len(filename) - _
                                                                                        filename.LastIndexOf("/")) - 1).ToUpper
                        'Start download..

                        usrDownload_.Dload_Start()
                        usrDownload_ = Nothing
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "Error Download")
                End Try

            End If
        Catch ex As Exception

        Finally
            e.Navigate(Nothing)
            e.Cancel()
        End Try
    End Sub

    Private Sub PrintWebBrowser_HandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        Dim printWebBrowser As GeckoWebBrowser = DirectCast(sender, GeckoWebBrowser)
        ' Loads the URL of this tab's browser rather than copying its current DOM, so the printed
        ' page comes from a fresh load.
        printWebBrowser.Navigate(GeckoWebBrowser1.Url.AbsoluteUri)
    End Sub

    ' DocumentCompleted event handler for printWebBrowser
    Private Sub PrintWebBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Dim printWebBrowser As GeckoWebBrowser = DirectCast(sender, GeckoWebBrowser)

        ' Completions for about:blank are skipped, so only the real page schedules a print.
        If printWebBrowser.Url IsNot Nothing AndAlso printWebBrowser.Url.AbsoluteUri = "about:blank" Then
            Return
        End If

        ' Use a Timer to print the page 200 millis after the DocumentCompleted event.
        ' For this simple example that is good enough, but for more complex
        ' documents with many frames and iframes then a javascript test
        ' that counted the number of documentCompleted events would be better.
        Dim toPrintTimer As New Timer()
        toPrintTimer.Interval = 200
        AddHandler toPrintTimer.Tick, AddressOf TimerTick
        ' Store the WebBrowser in the Timer object, so we can get it back in the Tick event
        toPrintTimer.Tag = printWebBrowser
        toPrintTimer.Start()
    End Sub

    Private Sub TimerTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim toPrintTimer As Timer = DirectCast(sender, Timer)
        ' Stopped first so the tick runs only once, giving one print attempt per timer.
        toPrintTimer.Stop()

        Dim browser As GeckoWebBrowser = Nothing
        Try
            browser = DirectCast(toPrintTimer.Tag, GeckoWebBrowser)
            browser.Window.Print()
        Catch ex As System.Runtime.InteropServices.COMException
            Dim hr As Integer = System.Runtime.InteropServices.Marshal.GetHRForException(ex)
            If hr = &H80004004 Then
                ' Value of Open dialog was cancel
                ' and so we didn't/couldn't print
                MsgBox("Print cancelled")
            Else
                MsgBox(String.Format("Print failed: {0}", ex.Message))
            End If
        Catch ex As Exception
            MsgBox(String.Format("Print failed: {0}", ex.Message))
        Finally
            ' The off-screen browser is disposed whether the print succeeded, was cancelled or
            ' failed.
            If browser IsNot Nothing Then
                browser.Dispose()
            End If
        End Try
    End Sub

    Private Function PreparePrintDocument() As System.Drawing.Printing.PrintDocument
        ' Each call returns a new PrintDocument whose PrintPage handler is Print_PrintPage;
        ' Print_Preview and Print_Now each take their own.
        Dim pd As New System.Drawing.Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf Print_PrintPage
        Return pd
    End Function

    Private Sub Print_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim PrintPre As Graphics = Nothing
            ' The printable width is read from the default page settings of a newly created
            ' PrintDocument, not from the document being printed.
            Dim MarginW As Single = PreparePrintDocument.DefaultPageSettings.PrintableArea.Width
            Dim text_font As Font = New System.Drawing.Font("Tahoma", 8)
            Dim p As Point
            ' The page image is a screen capture. The region starts 6 pixels right of and 73
            ' pixels below GeckoFX's top-left corner and has the size of GeckoFX's bounds, so
            ' whatever is on screen there gets printed; Print_Preview puts GeckoFX on top first
            ' for this reason.
            p = GeckoFX.Bounds.Location() 'Start point
            Dim Print_Area_Bmp As New Bitmap(GeckoFX.Bounds.Width, GeckoFX.Bounds.Height)
            'Copy the image.
            PrintPre = Graphics.FromImage(Print_Area_Bmp)
            PrintPre.CopyFromScreen(p.X + 6, p.Y + 73, 0, 0, Print_Area_Bmp.Size)
            ' The capture is written to Temp.png in the startup folder and read back from that
            ' file for drawing.
            Print_Area_Bmp.Save(Application.StartupPath & "\Temp.png")
            'Draw this image on the form
            Dim frmImage As New Bitmap((Application.StartupPath & "\Temp.png"))
            'find the height and width of the image
            Dim vertical As Single = frmImage.Height
            Dim horizontal As Single = frmImage.Width

            ' For example, a 1000x700 capture is cropped to 974x620 and scaled into a box at
            ' (55,55) that is the printable width minus 75 wide and 600 high.
            Dim Crop As New Rectangle(0, 0, horizontal - 26, vertical - 80) 'Resize area..
            Dim Destrect As New Rectangle(55, 55, MarginW - 75, 600)
            e.Graphics.DrawImage(frmImage, Destrect, Crop, System.Drawing.GraphicsUnit.Pixel)
            Dim print_header As String = GeckoWebBrowser1.DomDocument.Title & " - Print Preview Only"
            ' The title header is drawn in blue at the top-left, above the image.
            e.Graphics.DrawString(print_header, text_font, Brushes.Blue, 5, 2)
            Print_Area_Bmp.Dispose()
            frmImage.Dispose()
            PrintPre.Dispose()
            ' The output is always a single page.
            e.HasMorePages = False
        Catch ex As Exception
            MsgBox(String.Format("Print failed: {0}", ex.Message))
        End Try
    End Sub

    Private Sub Print_Preview(sender As Object, e As Object)
        Try
            ' Timer1 is started before the modal dialog so that its tick can later undo the
            ' TopMost set below.
            Timer1.Enabled = True
            dlgPrintPreview.Document = Me.PreparePrintDocument()
            ' The preview window fills the screen's working area.
            dlgPrintPreview.SetDesktopBounds(0, 0, _
                                             My.Computer.Screen.WorkingArea.Width, _
                                             My.Computer.Screen.WorkingArea.Height)
            GeckoFX.TopMost = True
            dlgPrintPreview.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Print_Now()
        ' Prints the screen-capture page directly, without a preview.
        Dim pd As System.Drawing.Printing.PrintDocument = PreparePrintDocument()
        pd.Print()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer runs once because it disables itself; GeckoFX then drops its TopMost state and
        ' moves behind the other windows.
        Timer1.Enabled = False
        GeckoFX.TopMost = False
        GeckoFX.SendToBack()
    End Sub
End Class
