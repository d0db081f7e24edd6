' Stand-in for the Gecko web engine library (namespace Gecko), written for GeckoFoX from its
' callers; not the real engine. This file holds the engine's services, the document and history
' types, the event arguments and the enumerations. GeckoWebBrowser.vb holds the browser control.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Gecko

    ''' <summary>The engine's start: there are no engine components here.</summary>
    Public NotInheritable Class Xpcom
        Private Shared InitThread As Thread

        Public Shared ReadOnly Property IsInitialized As Boolean
            Get
                Return InitThread IsNot Nothing
            End Get
        End Property

        Public Shared Property BinDirectory As String
        Public Shared Property ProfileDirectory As String

        ''' <summary>
        ''' This stub only records the folder and the calling thread. GeckoFX loads the engine from
        ''' binDirectory, but here no engine is loaded, so a wrong folder goes unnoticed.
        ''' </summary>
        Public Shared Sub Initialize(binDirectory As String)
            Xpcom.BinDirectory = binDirectory
            InitThread = Thread.CurrentThread
        End Sub

        Public Shared Function Alloc(size As IntPtr) As IntPtr
            Return Marshal.AllocHGlobal(size)
        End Function

        Public Shared Sub AssertCorrectThread()
            If Thread.CurrentThread IsNot InitThread Then
                Throw New InvalidOperationException("The engine is used off the thread that initialized it.")
            End If
        End Sub

        ''' <summary>
        ''' This stub always returns Nothing, whereas GeckoFX creates the XPCOM component named by
        ''' the contract ID.
        ''' </summary>
        Public Shared Function CreateInstance(Of T)(contractID As String) As T
            Return Nothing
        End Function

        ''' <summary>
        ''' Only the caller's reference is cleared here. GeckoFX also releases the underlying COM
        ''' object.
        ''' </summary>
        Public Shared Sub FreeComObject(Of T As Class)(ByRef obj As T)
            obj = Nothing
        End Sub
    End Class

    Public Interface nsILoginManager
    End Interface

    ''' <summary>A named store of preferences.</summary>
    Public Class GeckoPreferences
        ''' <summary>
        ''' In this stub, values live only in this dictionary and never reach the engine's
        ''' preference store. User and Default are two unrelated stores, so setting a default never
        ''' shows through User as it does in GeckoFX.
        ''' </summary>
        Private ReadOnly Values As New Dictionary(Of String, Object)

        Public Shared ReadOnly Property User As New GeckoPreferences
        Public Shared ReadOnly Property [Default] As New GeckoPreferences

        Default Public Property Item(name As String) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(name, value)
                Return value
            End Get
            Set(value As Object)
                Values(name) = value
            End Set
        End Property
    End Class

    ''' <summary>Hosts and ports whose bad certificate the user accepted.</summary>
    Public NotInheritable Class CertOverrideService
        Private Shared ReadOnly Trusted As New HashSet(Of String)

        Public Shared Sub RememberRecentBadCert(uri As Uri)
            SyncLock Trusted
                Trusted.Add(uri.Host & ":" & uri.Port)
            End SyncLock
        End Sub

        Friend Shared Function Holds(uri As Uri) As Boolean
            SyncLock Trusted
                Return Trusted.Contains(uri.Host & ":" & uri.Port)
            End SyncLock
        End Function
    End Class

    ''' <summary>Raised for content that the browser does not show.</summary>
    Public NotInheritable Class LauncherDialog
        Public Shared Event Download As EventHandler(Of LauncherDialogEvent)

        Friend Shared Sub Raise(sender As Object, e As LauncherDialogEvent)
            RaiseEvent Download(sender, e)
        End Sub
    End Class

    Public Class LauncherDialogEvent
        Inherits EventArgs
        Private ReadOnly Browser As GeckoWebBrowser

        Friend Sub New(browser As GeckoWebBrowser, url As String, filename As String)
            Me.Browser = browser
            Me.Url = url
            Me.Filename = filename
        End Sub

        Public ReadOnly Property Url As String
        Public ReadOnly Property Filename As String

        ''' <summary>The stand-in starts no download of its own, so there is nothing to cancel.</summary>
        Public Sub Cancel()
        End Sub

        Public Sub Navigate(url As String)
            If Not String.IsNullOrEmpty(url) Then Browser.Navigate(url)
        End Sub
    End Class

    Public Class GeckoDomDocument
        Friend ReadOnly Url As Uri
        Friend ReadOnly ContentType As String
        Friend Html As String
        Friend Owner As GeckoWebBrowser

        Friend Sub New(url As Uri, html As String, contentType As String)
            Me.Url = url
            Me.Html = html
            Me.ContentType = contentType
            DocumentElement = New GeckoHtmlElement(Me)
        End Sub

        Public ReadOnly Property DocumentElement As GeckoHtmlElement
        Public Property ReadyState As String = "loading"

        Public ReadOnly Property Title As String
            Get
                Return Net.WebUtility.HtmlDecode(Regex.Match(Html, "<title[^>]*>(.*?)</title", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value.Trim())
            End Get
        End Property

        Public ReadOnly Property Domain As String
            Get
                Return If(Url.Scheme.StartsWith("http"), Url.Host, "")
            End Get
        End Property
    End Class

    Public Class GeckoHtmlElement
        Private ReadOnly Document As GeckoDomDocument

        Friend Sub New(document As GeckoDomDocument)
            Me.Document = document
        End Sub

        Public Property InnerHtml As String
            Get
                Return Document.Html
            End Get
            Set(value As String)
                Document.Html = value
                If Document.Owner IsNot Nothing Then Document.Owner.Redraw(Document)
            End Set
        End Property
    End Class

    Public Class GeckoHistoryEntry
        Friend Sub New(url As Uri)
            Me.Url = url
        End Sub

        Public ReadOnly Property Url As Uri
    End Class

    Public Class GeckoSessionHistory
        Friend ReadOnly Entries As New List(Of GeckoHistoryEntry)
        Friend Index As Integer = -1

        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As GeckoHistoryEntry
            Get
                Return Entries(i)
            End Get
        End Property

        ''' <summary>Removes the n oldest entries.</summary>
        Public Sub Purge(n As Integer)
            n = Math.Min(n, Entries.Count)
            Entries.RemoveRange(0, n)
            Index = Math.Max(Index - n, If(Entries.Count > 0, 0, -1))
        End Sub

        Public Sub Clear()
            Purge(Entries.Count)
        End Sub

        ''' <summary>Adds an entry after the current one, dropping the later ones.</summary>
        Friend Sub Add(url As Uri)
            Entries.RemoveRange(Index + 1, Entries.Count - Index - 1)
            Entries.Add(New GeckoHistoryEntry(url))
            Index = Entries.Count - 1
        End Sub
    End Class

    Public Class GeckoWindow
        Private ReadOnly Browser As GeckoWebBrowser

        Friend Sub New(browser As GeckoWebBrowser)
            Me.Browser = browser
        End Sub

        ''' <summary>Prints the page text on the default printer; a failure throws to the caller.</summary>
        Public Sub Print()
            ' This stub prints only the page's shown text, in Tahoma 10, page by page, while
            ' GeckoFX prints the rendered page.
            Dim rest As String = Browser.PageText
            Using document As New Printing.PrintDocument, font As New Font("Tahoma", 10)
                document.DocumentName = Browser.DocumentTitle
                AddHandler document.PrintPage,
                    Sub(sender As Object, e As Printing.PrintPageEventArgs)
                        Dim chars, lines As Integer
                        e.Graphics.MeasureString(rest, font, e.MarginBounds.Size, StringFormat.GenericTypographic, chars, lines)
                        e.Graphics.DrawString(rest, font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
                        rest = rest.Substring(chars)
                        e.HasMorePages = chars > 0 AndAlso rest.Length > 0
                    End Sub
                document.Print()
            End Using
        End Sub
    End Class

    Public Enum GeckoLoadFlags
        None = 0
        IsLink = 1
        StopContent = 2
        FromExternal = 4
        FirstLoad = 8
    End Enum

    Public Enum GeckoSecurityState
        Insecure
        Broken
        Secure
    End Enum

    Public Class GeckoNavigatingEventArgs
        Inherits ComponentModel.CancelEventArgs

        Friend Sub New(uri As Uri)
            Me.Uri = uri
        End Sub

        Public ReadOnly Property Uri As Uri
    End Class

    Public Class GeckoNavigatedEventArgs
        Inherits EventArgs

        Friend Sub New(uri As Uri, isErrorPage As Boolean)
            Me.Uri = uri
            Me.IsErrorPage = isErrorPage
        End Sub

        Public ReadOnly Property Uri As Uri
        Public ReadOnly Property IsErrorPage As Boolean
    End Class

    Public Class GeckoRedirectingEventArgs
        Inherits EventArgs

        Friend Sub New(uri As Uri)
            Me.Uri = uri
        End Sub

        Public ReadOnly Property Uri As Uri
    End Class

    Public Class GeckoContextMenuEventArgs
        Inherits EventArgs

        Friend Sub New(associatedLink As String)
            Me.AssociatedLink = associatedLink
        End Sub

        Public ReadOnly Property AssociatedLink As String
    End Class

    Public Class GeckoCreateWindow2EventArgs
        Inherits ComponentModel.CancelEventArgs

        Friend Sub New(uri As String, flags As Integer)
            Me.Uri = uri
            Me.Flags = flags
        End Sub

        Public ReadOnly Property Uri As String
        Public ReadOnly Property Flags As Integer
        Public Property WebBrowser As GeckoWebBrowser
    End Class

    Public Class DomEvent
        ''' <summary>The stand-in has no further listeners to keep the event from.</summary>
        Public Sub StopImmediatePropagation()
        End Sub
    End Class

    Public Class DomEventArgs
        Inherits EventArgs
        Public ReadOnly Property DomEvent As New DomEvent
    End Class

    Public Class DomKeyEventArgs
        Inherits DomEventArgs

        Friend Sub New(altKey As Boolean)
            Me.AltKey = altKey
        End Sub

        Public ReadOnly Property AltKey As Boolean
    End Class

End Namespace

Namespace Gecko.Events

    Public Class GeckoNSSErrorEventArgs
        Inherits EventArgs

        Friend Sub New(uri As Uri)
            Me.Uri = uri
        End Sub

        Public ReadOnly Property Uri As Uri
        Public Property Handled As Boolean
    End Class

End Namespace
