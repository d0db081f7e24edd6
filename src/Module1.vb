' Helper routines for a Gecko-based browser front end. They start the XULRunner runtime with a
' user profile, clear cached and cookie files, fetch favicons, sort document URLs from web pages,
' format sizes and select parts of the address bar. The shared xrPath is rebuilt from the
' executing assembly's folder before each Xpcom.Initialize call, while profile folders are
' resolved under the process's current directory, so both folders must hold the xulrunner tree.
' INIT_FF initializes Xpcom and then loads the default profile, which sets the profile and
' initializes again, before it writes preferences. DELETE_CACHE ends by calling INIT_FF or by
' ending the process. NAV_ and DETECT_EXT test the same extension list, so a change to one list
' belongs in the other.
Imports System.Net
Imports System.IO
Imports System.Threading
Imports Gecko
Imports System.Environment
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Module Module1

    Public BoolCLose As Boolean = False
    Public FIN As Boolean
    Public xrPath As String
    ''' <summary>
    ''' All four margins are -1. Passed to DwmExtendFrameIntoClientArea, this extends the window
    ''' frame over the whole client area.
    ''' </summary>
    Public pMargins As New MARGINS With {
        .top = -1,
        .left = -1,
        .right = -1,
        .down = -1
    }

    ''' <summary>
    ''' The native call reads these four integers by position, in declaration order, not by name.
    ''' With every field set to -1, the order has no effect.
    ''' </summary>
    Public Structure MARGINS
        Public right As Integer
        Public left As Integer
        Public top As Integer
        Public down As Integer
    End Structure

    <DllImport("dwmapi.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Public Function DwmIsCompositionEnabled(ByRef pfEnabled As Boolean) As Integer
    End Function

    <DllImport("dwmapi.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Public Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMargin As MARGINS) As Integer
    End Function


    Public Function GetFavIcon(ByVal IconURL As String) As Icon

        Dim NEW_URL As String = Trim(IconURL)

        Try

            If Not NEW_URL.ToLower().StartsWith("http://") AndAlso Not NEW_URL.ToLower().StartsWith("https://") Then
                NEW_URL = "http://" & NEW_URL
            End If

            Dim W_CLIENT As New WebClient
            Dim MEM_STREAM As New MemoryStream(W_CLIENT.DownloadData(NEW_URL))
            Dim FAV_ICON As New Icon(MEM_STREAM)

            If IsNothing(FAV_ICON) Then
                Return My.Resources.Doc
            End If

            Return FAV_ICON

        Catch ex As Exception
            Return My.Resources.Doc
        End Try


    End Function


    ''' <summary>
    ''' Resolves the runtime folder from the assembly location but the profile folder from
    ''' CurrentDirectory. It creates the profile folder if it is missing and assigns it to
    ''' Xpcom.ProfileDirectory before Initialize is called. It returns the profile path, or an empty
    ''' string if any step throws. The Finally block runs either way, so Temp_PDF is recreated empty
    ''' after the delete below.
    ''' </summary>
    Public Function LOAD_PROFILE_(ByVal fname As String) As String

        Dim User_Profile As String = String.Empty

        Try

            'SET xr PATH
            xrPath = Reflection.Assembly.GetExecutingAssembly().Location
            ' Keeps everything up to and including the last backslash, so an assembly at
            ' C:\App\browser.exe gives C:\App\xulrunner.
            xrPath = xrPath.Substring(0, xrPath.LastIndexOf("\") + 1) & "xulrunner"

            ' LOCATE USER PROFILE
            User_Profile = CurrentDirectory & "\xulrunner\" & fname

            ' CREATE IF MISSING
            If Not Directory.Exists(User_Profile) Then
                Directory.CreateDirectory(User_Profile)
            End If


            Xpcom.ProfileDirectory = User_Profile
            Xpcom.Initialize(xrPath)

            ' An earlier Temp_PDF is deleted with its files. By that point Xpcom has already been
            ' given the profile.
            If Directory.Exists(User_Profile & "\Temp_PDF") Then Directory.Delete(User_Profile & "\Temp_PDF", True)

            Return User_Profile

        Catch ex As Exception

            Return String.Empty

        Finally

            If Not Directory.Exists(User_Profile & "\Temp_PDF") Then Directory.CreateDirectory(User_Profile & "\Temp_PDF")

        End Try

    End Function

    ''' <summary>
    ''' Numbered profiles live under xulrunner\DATA, so intNUM 3 targets default.profile_3. The
    ''' result is True only when the folder existed and its recursive delete succeeded. It is False
    ''' when the folder is absent or the delete throws, for example on a locked file.
    ''' </summary>
    Public Function DELETE_PROFILE(ByVal intNUM As Integer) As Boolean

        Dim PF As String = CurrentDirectory & "\xulrunner\DATA\default.profile_" & intNUM

        Try

            If Directory.Exists(PF) Then

                Directory.Delete(PF, True)
                Return True

            Else

                Return False

            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Access, disposition and attribute values passed to CreateFile by IsFileInUse.
    ''' </summary>
    Private Const GENERIC_READ As UInteger = &H80000000UI
    Private Const OPEN_EXISTING As UInteger = 3
    Private Const FILE_ATTRIBUTE_NORMAL As UInteger = &H80

    Public Const G_SEARCH As String = "https://www.google.com/search?geckoFox&q="
    Public Const B_SEARCH As String = "http://www.bing.com/search?q="
    Public Const GOOGLE_VIEWER As String = "http://docs.google.com/viewer?url="

    ''' <summary>
    ''' Binds the ANSI CreateFileA entry point, so the path is marshalled as an ANSI string.
    ''' </summary>
    Private Declare Function CreateFile Lib "kernel32" _
       Alias "CreateFileA" (ByVal lpFileName As String, _
       ByVal dwDesiredAccess As UInt32, ByVal dwShareMode _
       As UInt32, ByVal lpSecurityAttributes As IntPtr, ByVal _
       dwCreationDisposition As UInt32, ByVal dwFlagsAndAttributes _
       As UInt32, ByVal hTemplateFile As IntPtr) As SafeFileHandle

    ''' <summary>
    ''' Opens the file for reading with share mode 0, which asks for exclusive access. If any other
    ''' handle is open, the call fails and the handle is invalid, giving True. A missing file also
    ''' fails under OPEN_EXISTING and so also gives True. A successful handle is closed at once, so
    ''' the result is only a snapshot.
    ''' </summary>
    Public Function IsFileInUse(ByVal Path As String) As Boolean

        ' CHECK FOR HANDLE.
        Dim hnd As SafeFileHandle = CreateFile(Path, GENERIC_READ,
                                                0, IntPtr.Zero, OPEN_EXISTING,
                                                FILE_ATTRIBUTE_NORMAL,
                                                IntPtr.Zero)

        If hnd.IsInvalid Then

            ' STILL LOCKED EXIT.
            Return True

        Else

            ' NOT LOCKED CLOSE & RELEASE IT
            hnd.Close()
            Return False

        End If
    End Function

    Public Function Format_File_Size(ByVal Size As Long, ByVal intSelect As Integer) As String

        ' Integer division truncates, e.g. 5000 gives "Dn:4KB" and 2097152 gives "Dn:2,048KB". An
        ' intSelect other than 0 or 1 returns "0 Bytes".
        Dim KILOBYTE As Integer = 1024
        Dim FILE_SIZE As String = "0 Bytes"

        Try

            Select Case intSelect

                Case 0
                    ' The n0 format adds group separators per the current culture and no decimals.
                    FILE_SIZE = "Dn:" & (Size \ KILOBYTE).ToString("n0") & "KB"

                Case 1
                    FILE_SIZE = "Up:" & (Size \ KILOBYTE).ToString("n0") & "KB"

            End Select


        Catch ex As Exception

        End Try

        Return FILE_SIZE

    End Function


    ''' <summary>
    ''' Walks the text one character at a time, selecting each one to read its color, face, size,
    ''' bold and italic. It opens a new span when color, face or size differs from the previous
    ''' character, and toggles b or i tags when those differ. Each character is XML-escaped. The
    ''' method moves the box's selection as it goes and finishes with the whole text selected.
    ''' </summary>
    Public Function ConvertToHTML(ByVal Box As RichTextBox) As String
        If Box.Text.Length = 0 Then
            Return String.Empty
        End If

        Dim curpos As Long = 0
        Dim endpos As Long = Box.TextLength

        Box.Select(0, 1)

        ' Set up initial tags
        Dim htmlOut As String = "<html>"

        ' Watch for changed attributes
        Dim currentColor As String = Box.SelectionColor.ToKnownColor().ToString()
        Dim currentBold As Boolean = Box.SelectionFont.Bold
        Dim currentItalic As Boolean = Box.SelectionFont.Italic
        Dim currentFace As String = Box.SelectionFont.FontFamily.Name
        Dim currentSize As Short = CShort(Box.SelectionFont.Size)

        ' Add initial tags
        htmlOut &= "<span style=""font-family: " & currentFace & "; font-size: " & currentSize & "pt; color: " & currentColor & """>"

        If currentBold Then
            htmlOut &= "<b>"
        End If
        If currentItalic Then
            htmlOut &= "<i>"
        End If

        ' Add the first character
        htmlOut &= System.Security.SecurityElement.Escape(Box.Text.Substring(0, 1))

        Dim i As Int32
        ' i is the 1-based position used by Mid, and i - 1 is the 0-based index used by Select and
        ' Substring. For example, i = 2 handles the second character.
        For i = 2 To Box.Text.Length
            ' Select the next character and check formatting
            Box.Select(i - 1, 1)

            ' A line feed emits <br> ahead of its escaped character. The line feed itself is still
            ' appended below.
            If Box.Text.Substring(i - 1, 1) = vbLf Then
                htmlOut &= "<br>"
            End If

            If (Box.SelectionColor.ToKnownColor().ToString() <> currentColor) Or (Box.SelectionFont.FontFamily.Name <> currentFace) Or (Box.SelectionFont.Size <> currentSize) Then
                ' Add tags for color and font face
                htmlOut &= "</span><span style=""font-family: " & Box.SelectionFont.FontFamily.Name & "; font-size: " & Box.SelectionFont.Size
                htmlOut &= "pt; color: " & Box.SelectionColor.ToKnownColor().ToString() & """>"
            End If

            If Box.SelectionFont.Bold <> currentBold Then
                ' Add or remove bold
                If Not Box.SelectionFont.Bold Then
                    htmlOut &= "</b>"
                Else
                    htmlOut &= "<b>"
                End If
            End If

            If Box.SelectionFont.Italic <> currentItalic Then
                ' Add or remove italic
                If Not Box.SelectionFont.Italic Then
                    htmlOut &= "</i>"
                Else
                    htmlOut &= "<i>"
                End If
            End If

            ' Add the next character
            htmlOut &= System.Security.SecurityElement.Escape(Mid$(Box.Text, i, 1))

            ' Update the current formatting attributes
            currentColor = Box.SelectionColor.ToKnownColor().ToString()
            currentBold = Box.SelectionFont.Bold
            currentItalic = Box.SelectionFont.Italic
            currentFace = Box.SelectionFont.FontFamily.Name
            currentSize = CShort(Box.SelectionFont.Size)
        Next

        ' Add final tags
        If currentBold Then
            htmlOut &= "</b>"
        End If
        If currentItalic Then
            htmlOut &= "</i>"
        End If

        htmlOut &= "</span></html>"

        Box.Select(CInt(curpos), CInt(endpos))

        Return htmlOut
    End Function

    ''' <summary>
    ''' Compares every pair of items, with the inner loop running backward from the end so that
    ''' RemoveAt(j) never shifts an item this pass has yet to visit. Texts are lowercased and split
    ''' on the literal two-backslash string, and the second segments are compared. For example, a\\X
    ''' and b\\x match, and the later item is removed. An item is also removed when item i ends in a
    ''' document extension. The remaining count is returned, or 0 on any exception; removals made
    ''' before the exception stay in place.
    ''' </summary>
    Public Function DEL_DUPLICATE_(ByVal c As ContextMenuStrip) As Integer

        Dim i, j As Integer
        Dim AX(), BX() As String

        Try

            i = 0 : j = 0

            If c.Items.Count > 1 Then

                For i = 0 To c.Items.Count - 1

                    For j = c.Items.Count - 1 To i + 1 Step -1

                        BX = Split(c.Items(i).Text.ToLower, "\\")
                        AX = Split(c.Items(j).Text.ToLower, "\\")

                        If AX(1) = BX(1) Or DETECT_EXT(c.Items(i).Text.ToUpper()) Then
                            c.Items.RemoveAt(j)
                        End If

                    Next

                Next

            End If

            Return c.Items.Count

        Catch ex As Exception

            Return 0

        End Try

    End Function


    ''' <summary>
    ''' Tests the last 4, then 5, then 3 characters, uppercased. Right returns the whole string when
    ''' it is shorter. For FILE.DOCX, the last four characters DOCX miss, but the last five, .DOCX,
    ''' match. A Nothing argument throws inside the Try, and the function then returns the default
    ''' value False.
    ''' </summary>
    Public Function DETECT_EXT(ByVal n_URL As String) As Boolean

        ' CLEAN FILE EXT

        Try

            ' 3 
            Dim ExTent As String = Right(n_URL.ToUpper(), 4)

            If ExTent = ".PDF" OrElse
                ExTent = ".XLS" OrElse
                ExTent = ".PPT" OrElse
                ExTent = ".DOC" OrElse
                ExTent = ".PSD" OrElse
                ExTent = ".DXF" OrElse
                ExTent = ".SVG" OrElse
                ExTent = ".EPS" OrElse
                ExTent = ".TTF" OrElse
                ExTent = ".XPS" Then
                Return True
            End If

            Dim ExTentA As String = Right(n_URL.ToUpper(), 5)

            If ExTentA = ".XLSX" OrElse
                ExTentA = ".PPTX" OrElse
                ExTentA = ".DOCX" Then

                Return True
            End If

            ' 2 Char
            Dim ExTent2 As String = Right(n_URL.ToUpper(), 3)

            If ExTent2 = ".AI" OrElse
                        ExTent2 = ".PS" Then

                Return True

            End If

            Return False

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Trims only when the combo box text, lowercased, contains find_Query, so find_Query must be
    ''' lowercase to ever match. Otherwise the url comes back unchanged. Mid clamps the overlong
    ''' length argument to the end of the string.
    ''' </summary>
    Public Function REMOVE_TRAILING_ADDRESS(ByVal url As String,
                                            ByVal DELIM As String,
                                            ByVal find_Query As String,
                                            ByVal tBox As ToolStripComboBox) As String

        Dim LCTN As Integer = 0
        REMOVE_TRAILING_ADDRESS = url

        If tBox.Text.ToLower.Contains(find_Query) Then

            REMOVE_TRAILING_ADDRESS = url
            LCTN = REMOVE_TRAILING_ADDRESS.LastIndexOf(DELIM)
            ' LastIndexOf is 0-based and Mid is 1-based, so the result keeps the delimiter. For
            ' example, "a/b/c" with "/" gives LCTN 3 and returns "/c". Without the delimiter the
            ' url is returned whole.
            If LCTN >= 0 Then REMOVE_TRAILING_ADDRESS = Mid(REMOVE_TRAILING_ADDRESS, LCTN + 1, (Len(REMOVE_TRAILING_ADDRESS) - LCTN) + 1)

        End If
    End Function


    Public Function TRIM_DNS_HOST(ByVal S_WEB As String, ByVal S_COMPARE_DNS As String) As String

        TRIM_DNS_HOST = S_WEB
        If LCase(S_WEB).Contains(LCase(S_COMPARE_DNS)) Then
            ' The check above ignores case, and so does Replace.
            TRIM_DNS_HOST = Replace(S_WEB, S_COMPARE_DNS, "", 1, -1, CompareMethod.Text)
        End If

    End Function

    ''' <summary>
    ''' A new PrinterSettings refers to the default printer, so this returns that printer's name. If
    ''' reading the name throws, it returns an empty string.
    ''' </summary>
    Public Function isPrinterInstalled() As String

        Dim pd As New Drawing.Printing.PrinterSettings

        Try
            Return pd.PrinterName
        Catch ex As Exception
            Return String.Empty
        Finally
            pd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Picks one host label and capitalizes its first letter. With more than two labels it takes
    ''' the second one. With two labels it takes the second if the first contains www, and the first
    ''' otherwise. It then selects that label inside the combo box text, assuming the scheme is
    ''' followed directly by the host. It returns True after selecting, False if the Try block
    ''' throws, and the default False for an empty input.
    ''' </summary>
    Public Function Capture_ONLY_DNS_SAFEHOST(url_domain As String,
                                              t As ToolStripComboBox) As Boolean

        Dim Cnt As Integer
        Dim HOST_PARTS() As String
        Dim OFFS As Integer

        '  http://[FORGE.ADOBE]/community/hooray-for-everything 
        Dim DomainPart As String = String.Empty

        If Not String.IsNullOrEmpty(url_domain) Then

            HOST_PARTS = url_domain.Split("."c)

            If HOST_PARTS.Length > 2 Then
                DomainPart = UCase(Left(HOST_PARTS(1), 1)) & Mid(HOST_PARTS(1), 2, Len(HOST_PARTS(1)) - 1)
            Else

                If LCase(HOST_PARTS(0)).Contains(LCase("www")) Then
                    DomainPart = UCase(Left(HOST_PARTS(1), 1)) & Mid(HOST_PARTS(1), 2, Len(HOST_PARTS(1)) - 1)
                Else
                    DomainPart = UCase(Left(HOST_PARTS(0), 1)) & Mid(HOST_PARTS(0), 2, Len(HOST_PARTS(0)) - 1)

                End If

            End If

            Try

                DomainPart = DomainPart.Trim

                Cnt = url_domain.ToLower.LastIndexOf(DomainPart.ToLower)
                OFFS = Len(DomainPart)

                ' https is tested first because any https text also starts with http. The offset
                ' differs by one character between the two schemes.
                If t.Text.StartsWith("https") Then
                    t.Select(Cnt + Len("https://"), OFFS)
                ElseIf t.Text.StartsWith("http") Then
                    t.Select(Cnt + Len("http://"), OFFS)
                End If


                Return True

            Catch ex As Exception
                Return False
            End Try

        End If

    End Function

    ''' <summary>
    ''' Counts the Cache.Trash subfolders and the top-level files of default.profile to size the
    ''' progress bar. The status window is shown only when that count is above 1. It deletes every
    ''' Cache.Trash folder, then the files not in use, then the cache folder. Files are deleted only
    ''' when the count exceeds 1. An exception skips the remaining steps, but the Finally block
    ''' still closes the form. If default.profile is absent, the method does nothing at all,
    ''' including the final restart.
    ''' </summary>
    Public Sub DELETE_CACHE(ByVal boolDelete As Boolean)

        Dim ND As String
        Dim Cnt_B, Cnt_BX As Integer
        Dim BoolClean As Boolean = False

        Cnt_BX = 0 : Cnt_B = 0 : BoolClean = False

        If Directory.Exists(CurrentDirectory & "\xulrunner\default.profile") Then

            Try

                For Each SF In Directory.GetDirectories(CurrentDirectory & "\xulrunner\default.profile")
                    If LCase(SF).Contains(LCase("Cache.Trash")) Then
                        Cnt_BX = Cnt_BX + 1
                    End If
                Next

                Try

                    For Each SF In My.Computer.FileSystem.GetFiles(CurrentDirectory & "\xulrunner\default.profile")
                        Cnt_BX = Cnt_BX + 1
                        BoolClean = True
                    Next

                Catch ex As Exception

                End Try

                'LAUNCH STATUS WINDOW
                If Cnt_BX > 1 Then

                    With frmLOADING
                        .Show()
                        .TopMost = True
                        Thread.Sleep(25)
                        .ProgressBar1.Maximum = Cnt_BX
                    End With

                End If

                'ITERATE CACHE FOLDERS
                For Each SF As String In Directory.GetDirectories(CurrentDirectory & "\xulrunner\default.profile")

                    If LCase(SF).Contains(LCase("Cache.Trash")) Then

                        If Cnt_BX > 1 Then

                            With frmLOADING
                                .Refresh()
                                ' Takes the last path segment for display. For example,
                                ' C:\p\Cache.Trash1 gives Cache.Trash1.
                                ND = Right(SF, Len(SF) - SF.LastIndexOf("\") - 1)
                                Thread.Sleep(60)
                                .TextBox1.Text = "DELETING / CACHE FOLDER / ... " & UCase(ND)
                                Thread.Sleep(20)
                                Cnt_B = Cnt_B + 1
                                .ProgressBar1.Value = Cnt_B
                            End With

                        End If

                        ' DELETE DIR 
                        Directory.Delete(SF, True)

                    End If
                Next

                ' CLEAN COOKIES
                If BoolClean Then
                    Try
                        For Each SJ As String In My.Computer.FileSystem.GetFiles(CurrentDirectory & "\xulrunner\default.profile")
                            If Cnt_BX > 1 Then
                                If Not IsFileInUse(SJ) Then
                                    With frmLOADING
                                        .Refresh()
                                        ND = Right(SJ, Len(SJ) - SJ.LastIndexOf("\") - 1)
                                        Thread.Sleep(60)
                                        .TextBox1.Text = "DELETING / COOKIES / ... " & UCase(ND)
                                        Thread.Sleep(20)
                                        Cnt_B = Cnt_B + 1
                                        .ProgressBar1.Value = Cnt_B
                                        My.Computer.FileSystem.DeleteFile(SJ,
                                                      FileIO.UIOption.OnlyErrorDialogs,
                                                      FileIO.RecycleOption.DeletePermanently)
                                    End With

                                End If

                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

                ' Empty CACHE DIRECTORY
                If Directory.Exists(CurrentDirectory & "\xulrunner\default.profile\cache") Then
                    Directory.Delete(CurrentDirectory & "\xulrunner\default.profile\cache", True)
                End If

            Catch ex As Exception

            Finally

                With frmLOADING
                    .Close()
                    .Dispose()
                End With

                ' With boolDelete False, Gecko is reinitialized through INIT_FF. Otherwise End
                ' terminates the application at once.
                If Not boolDelete Then INIT_FF() Else End

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Initializes Xpcom from the xulrunner folder beside the executable, then loads
    ''' default.profile. LOAD_PROFILE_ assigns the profile and calls Initialize again with the same
    ''' path. Only after that are preferences written. Any exception is swallowed, so a failed start
    ''' leaves the preferences unset without notice.
    ''' </summary>
    Public Sub INIT_FF()

        xrPath = Reflection.Assembly.GetExecutingAssembly().Location
        xrPath = xrPath.Substring(0, xrPath.LastIndexOf("\") + 1) & "xulrunner"

        Try

            ' INIT GECKO BINARY
            Xpcom.Initialize(xrPath)

            ' LOAD DEFAULT USER PROFILE
            LOAD_PROFILE_("default.profile")

            ' Default writes default preference values, here enabling the built-in PDF viewer. The
            ' User line below sets a user value, which takes precedence over a default.
            GeckoPreferences.Default("browser.preferences.inContent") = True
            GeckoPreferences.Default("extensions.blocklist.enabled") = True
            GeckoPreferences.Default("pdfjs.disabled") = False
            GeckoPreferences.Default("pdfjs.firstRun") = True

            GeckoPreferences.User("browser.xul.error_pages.enabled") = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stops the current load, then builds a viewer address when the URL ends in one of the
    ''' document extensions that DETECT_EXT also checks. Navigation uses the StopContent flag.
    ''' </summary>
    Public Sub NAV_(ByVal n_URL As String,
                    ByVal TBox As ToolStripComboBox,
                    ByVal Browser As GeckoWebBrowser)


        Dim VIEWER_URL As String = String.Empty

        Browser.Stop()

        Dim ExTent As String = Right(n_URL.ToUpper(), 4)

        If ExTent = ".XLS" OrElse
                                 ExTent = ".PPT" OrElse
                                 ExTent = ".DOC" OrElse
                                 ExTent = ".PSD" OrElse
                                 ExTent = ".DXF" OrElse
                                 ExTent = ".SVG" OrElse
                                 ExTent = ".EPS" OrElse
                                 ExTent = ".TTF" OrElse
                                 ExTent = ".XPS" OrElse
                                 ExTent = ".PDF" Then

            VIEWER_URL = GOOGLE_VIEWER & n_URL

        Else

            Dim ExTentA As String = Right(n_URL.ToUpper(), 5)

            If ExTentA = ".XLSX" OrElse
                ExTentA = ".PPTX" OrElse
                ExTentA = ".DOCX" Then

                VIEWER_URL = GOOGLE_VIEWER & n_URL
            Else

                Dim ExTent2 As String = Right(n_URL.ToUpper(), 3)
                If ExTent2 = ".AI" OrElse
                         ExTent2 = ".PS" Then
                    VIEWER_URL = GOOGLE_VIEWER & n_URL
                End If

            End If

        End If

        ' VIEWER_URL stays empty when no extension matched, so only document URLs get a viewer address.
        Browser.Navigate(VIEWER_URL, GeckoLoadFlags.StopContent)

    End Sub

End Module
