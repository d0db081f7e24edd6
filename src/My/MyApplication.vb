' Starts the Gecko engine before the main form opens by finding the xulrunner folder beside the
' running assembly, initializing XPCOM once, loading a profile and setting preferences; any
' exception cancels startup.
Imports Gecko

Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Function OnStartup(ByVal eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            xrPath = Reflection.Assembly.GetExecutingAssembly.Location
            ' Keeps everything up to the last backslash, so C:\App\Fox.exe becomes
            ' C:\App\xulrunner.
            xrPath = xrPath.Substring(0, xrPath.LastIndexOf("\") + 1) + "xulrunner"
            Try
                ' Initialize runs only when XPCOM is not already up.
                If Gecko.Xpcom.IsInitialized = False Then
                    Gecko.Xpcom.Initialize(xrPath)

                End If

                Gecko.Xpcom.Alloc(IntPtr.Zero)
                Gecko.Xpcom.AssertCorrectThread()

                Gecko.Xpcom.CreateInstance(Of nsILoginManager)("@mozilla.org/login-manager;1")

                LOAD_PROFILE_("default.profile")
                Gecko.GeckoPreferences.User("gfx.font_rendering.graphite.enabled") = True
                Gecko.GeckoPreferences.Default("browser.preferences.inContent") = True
                Gecko.GeckoPreferences.Default("extensions.blocklist.enabled") = True
            Catch ex As Exception
                ' The engine did not start: the error is shown and the main form is not opened.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "GeckoFoX")
                ' Returning False makes the application framework end without opening the main
                ' form.
                Return False
            End Try

            Return True
        End Function

    End Class
End Namespace
