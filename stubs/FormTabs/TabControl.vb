' Stand-in for a tab control library that takes whole forms as its pages, written for GeckoFoX
' from its callers; not the real library. A row of headers sits above the pages; each header
' shows its form's text and the page's icon, and a click on it brings its page forward.
Namespace FormTabs

    Public Class TabControl
        Inherits Control
        Friend ReadOnly Headers As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28, .WrapContents = False}
        Friend ReadOnly Body As New Panel With {.Dock = DockStyle.Fill}

        Public Sub New()
            TabPages = New TabPageCollection(Me)
            Controls.Add(Body)
            Controls.Add(Headers)
        End Sub

        Public ReadOnly Property TabPages As TabPageCollection
    End Class

    Public Class TabPageCollection
        Private ReadOnly Owner As TabControl
        Private ReadOnly Pages As New List(Of TabPage)

        Friend Sub New(owner As TabControl)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Pages.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(form As Form) As TabPage
            Get
                Return Pages.Find(Function(p) p.Form Is form)
            End Get
        End Property

        ''' <summary>Embeds the form as a page, adds its header and selects it.</summary>
        Public Sub Add(form As Form)
            Dim page As New TabPage(form)
            Pages.Add(page)
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
            form.Dock = DockStyle.Fill
            Owner.Body.Controls.Add(form)
            Owner.Headers.Controls.Add(page.Header)
            AddHandler form.TextChanged, Sub() page.Header.Text = form.Text
            AddHandler page.Header.Click, Sub() [Select](page)
            AddHandler form.FormClosed, Sub() Remove(page)
            AddHandler form.Disposed, Sub() Remove(page)
            form.Show()
            [Select](page)
        End Sub

        Private Sub [Select](page As TabPage)
            page.Form.BringToFront()
            For Each other As TabPage In Pages
                other.Header.BackColor = If(other Is page, SystemColors.Window, SystemColors.Control)
            Next
        End Sub

        Private Sub Remove(page As TabPage)
            If Not Pages.Remove(page) Then Return
            Owner.Headers.Controls.Remove(page.Header)
            page.Header.Dispose()
            If Pages.Count > 0 Then [Select](Pages(Pages.Count - 1))
        End Sub
    End Class

    Public Class TabPage
        Private _Icon As Icon

        Friend Sub New(form As Form)
            Me.Form = form
            Header.Text = form.Text
        End Sub

        Public ReadOnly Property Form As Form
        Friend ReadOnly Property Header As New Button With {.AutoSize = True, .Height = 24,
                                                         .TextImageRelation = TextImageRelation.ImageBeforeText}

        Public Property Icon As Icon
            Get
                Return _Icon
            End Get
            Set(value As Icon)
                _Icon = value
                Header.Image = If(value Is Nothing, Nothing, New Bitmap(value.ToBitmap(), 16, 16))
            End Set
        End Property
    End Class

End Namespace
