''' <summary>
''' The main window. Each tab is a GeckoFX_Web form shown inside TabControl1.
''' </summary>
Public Class GeckoFX

    Private Sub GeckoFX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TabControl1.TabPages.Add(New GeckoFX_Web)
        ' dwmapi is a Windows DLL: where it is missing the call throws and the glass is skipped.
        Try
            Dim enabled As Boolean
            DwmIsCompositionEnabled(enabled)
            If enabled Then DwmExtendFrameIntoClientArea(Me.Handle, pMargins)
        Catch ex As Exception

        End Try
    End Sub
End Class
