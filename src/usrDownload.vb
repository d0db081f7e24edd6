Imports System.IO
Imports System.Net

''' <summary>
''' One row of the Downloads window. ToolStripStatusLabel1 holds the address to fetch.
''' </summary>
Public Class usrDownload
    Dim WithEvents W_CLIENT As New WebClient
    Dim SAVE_PATH As String

    ''' <summary>Downloads the address into the Downloads folder under the user's profile folder.</summary>
    Public Sub Dload_Start()
        ' New Uri throws UriFormatException here, before any folder is made, when the label does
        ' not hold an absolute address.
        Dim url As New Uri(ToolStripStatusLabel1.Text)
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads")
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        SAVE_PATH = Path.Combine(folder, Path.GetFileName(url.LocalPath))
        W_CLIENT.DownloadFileAsync(url, SAVE_PATH)
    End Sub

    Private Sub W_CLIENT_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) _
        Handles W_CLIENT.DownloadProgressChanged
        ToolStripProgressBar1.Value = e.ProgressPercentage
        ToolStripStatusLabel2.Text = Format_File_Size(e.BytesReceived, 0)
    End Sub

    Private Sub W_CLIENT_DownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) _
        Handles W_CLIENT.DownloadFileCompleted
        If e.Error Is Nothing Then
            ' The bar is filled on success because the last progress event need not reach Maximum.
            ' On failure the bar stays where progress left it.
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Maximum
            ToolStripStatusLabel2.Text = SAVE_PATH
        Else
            ToolStripStatusLabel2.Text = e.Error.Message
        End If
    End Sub
End Class
