Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.VisualBasic.ApplicationServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test on one UI thread, in the program as My.MyApplication starts it, with a fresh
''' current folder for its profile.
''' </summary>
Friend Module App
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "geckofox-tests-" & Process.GetCurrentProcess().Id)
    Private ReadOnly Jobs As New BlockingCollection(Of Action)
    Private UIThread As Thread

    Public ReadOnly Property MainForm As GeckoFX
        Get
            Return Global.GeckoFoX.My.MyProject.Forms.GeckoFX
        End Get
    End Property

    ''' <summary>Runs the test on the UI thread and passes its failure on.</summary>
    Public Sub Run(test As Action)
        If UIThread Is Nothing Then
            UIThread = New Thread(Sub()
                                      For Each job As Action In Jobs.GetConsumingEnumerable()
                                          job()
                                      Next
                                  End Sub) With {.IsBackground = True}
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.Start()
            Run(AddressOf Start)
        End If
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            Jobs.Add(Sub()
                         Try
                             test()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The UI thread did not finish the test.")
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Start()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
        GetType(GeckoFX).Assembly.GetType("GeckoFoX.My.Resources.Resources").GetField("resourceMan", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New NamingResources)
        Dim application As New Global.GeckoFoX.My.MyApplication
        Dim startup As New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))
        GetType(Global.GeckoFoX.My.MyApplication).GetMethod("OnStartup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(application, {startup})
        GetType(Global.GeckoFoX.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(application, Nothing)
        MainForm.Show()
        WaitFor(Function() Tabs().Count > 0)
    End Sub

    ''' <summary>The program's resources, with each image tagged with its name so that a test can tell them apart.</summary>
    Private Class NamingResources
        Inherits Resources.ResourceManager

        Public Sub New()
            MyBase.New("GeckoFoX.Resources", GetType(GeckoFX).Assembly)
        End Sub

        Public Overrides Function GetObject(name As String, culture As Globalization.CultureInfo) As Object
            Dim value As Object = MyBase.GetObject(name, culture)
            If TypeOf value Is Image Then CType(value, Image).Tag = name
            Return value
        End Function
    End Class

    ''' <summary>The name of the program's resource that the image came from.</summary>
    Public Function Named(image As Image) As String
        Return CStr(image?.Tag)
    End Function

    ''' <summary>The text that the tab's page shows.</summary>
    Public Function PageText(web As GeckoFX_Web) As String
        Return web.GeckoWebBrowser1.Controls(0).Text
    End Function

    ''' <summary>Loads the address from the address box, as Enter there does, and waits for the page.</summary>
    Public Sub Go(web As GeckoFX_Web, address As String)
        web.ToolStripComboBox1.Text = address
        Dim done As Boolean = False
        Dim completed As EventHandler = Sub() done = True
        AddHandler web.GeckoWebBrowser1.DocumentCompleted, completed
        Invoke(web.ToolStripComboBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        WaitFor(Function() done)
        RemoveHandler web.GeckoWebBrowser1.DocumentCompleted, completed
    End Sub

    ''' <summary>Clicks the page view on the text, as the mouse does, and hands back the context menu that a right click shows.</summary>
    Public Function ClickOn(web As GeckoFX_Web, text As String, button As MouseButtons) As ContextMenuStrip
        Dim view As Control = web.GeckoWebBrowser1.Controls(0)
        Dim at As Point = CType(view, TextBox).GetPositionFromCharIndex(view.Text.IndexOf(text) + 1)
        Dim menu As ContextMenuStrip = Nothing
        Dim shown As EventHandler = Sub() menu = If(web.GeckoWebBrowser1.ContextMenuStrip, menu)
        AddHandler web.GeckoWebBrowser1.ContextMenuStripChanged, shown
        Invoke(view, "OnMouseUp", New MouseEventArgs(button, 1, at.X + 1, at.Y + 2, 0))
        RemoveHandler web.GeckoWebBrowser1.ContextMenuStripChanged, shown
        Return menu
    End Function

    ''' <summary>Cancels each load that leaves this machine, and lists the addresses that the program lets through.</summary>
    Public Function KeepLocal(web As GeckoFX_Web) As List(Of String)
        Dim asked As New List(Of String)
        AddHandler web.GeckoWebBrowser1.Navigating,
            Sub(sender As Object, e As Gecko.GeckoNavigatingEventArgs)
                If e.Cancel Then Return
                asked.Add(e.Uri.AbsoluteUri)
                If e.Uri.Scheme.StartsWith("http") AndAlso Not e.Uri.IsLoopback Then e.Cancel = True
            End Sub
        Return asked
    End Function

    ''' <summary>Pumps messages for a while, for what must not happen.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The tabs, in the order they were added.</summary>
    Public Function Tabs() As List(Of GeckoFX_Web)
        Return MainForm.TabControl1.Controls.Cast(Of Control)().Single(Function(c) c.GetType() Is GetType(Panel)).Controls.OfType(Of GeckoFX_Web)().Reverse().ToList()
    End Function

    ''' <summary>Adds a tab as GeckoFX.Load does, and closes it after the test.</summary>
    Public Sub WithTab(test As Action(Of GeckoFX_Web))
        Dim web As New GeckoFX_Web
        MainForm.TabControl1.TabPages.Add(web)
        Try
            test(web)
        Finally
            If Not web.IsDisposed Then web.Close()
        End Try
    End Sub

    ''' <summary>Pumps messages until the condition holds, or fails after the time.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > until Then Throw New TimeoutException("The condition did not come true in time.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs the answer on the first open form that fits, from a timer, so it also runs inside a modal loop.</summary>
    Public Sub WhenOpen(fits As Func(Of Form, Boolean), answer As Action(Of Form))
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso fits(f))
                                   If form Is Nothing Then Return
                                   timer.Dispose()
                                   answer(form)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the next message box with the button, and hands its text to the caller.</summary>
    Public Sub AnswerMessage(button As String, Optional seen As Action(Of String) = Nothing)
        WhenOpen(Function(f) f.GetType().Name = "MessageBoxForm",
                 Sub(f)
                     If seen IsNot Nothing Then seen(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                     Press(f, button)
                 End Sub)
    End Sub

    ''' <summary>Fills the next file dialog's File name box and presses its button.</summary>
    Public Sub AnswerFileDialog(fileName As String)
        WhenOpen(Function(f) f.GetType().Name = "DialogForm",
                 Sub(f)
                     All(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                     Press(f, "Open", "Save")
                 End Sub)
    End Sub

    Public Sub Press(form As Form, ParamArray texts As String())
        All(form).OfType(Of Button)().First(Function(b) texts.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    Public Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    Public Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Sub
End Module
