''' <summary>The Downloads window: LauncherDialog_Download adds a usrDownload row for each file.</summary>
Public Class download
End Class
