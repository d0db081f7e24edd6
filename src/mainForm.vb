Imports System.Net

''' <summary>
''' Downloads a file and then opens it with the system's program for it.
''' </summary>
Public Class mainForm
    Dim WithEvents W_CLIENT As New WebClient
    ''' <summary>
    ''' SAVE_PATH is kept so that the completion handler opens the same file that St_Download asked
    ''' WebClient to write.
    ''' </summary>
    Dim SAVE_PATH As String

    Public Sub St_Download(ByVal ShowWindow As Boolean, ByVal SavePath As String, ByVal Url As String)
        SAVE_PATH = SavePath
        If ShowWindow Then Me.Show()
        ' This returns at once, and the handlers below report progress and the finish. WebClient
        ' throws NotSupportedException if this runs again before the first download completes.
        W_CLIENT.DownloadFileAsync(New Uri(Url), SavePath)
    End Sub

    Private Sub W_CLIENT_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) _
        Handles W_CLIENT.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        Label1.Text = Format_File_Size(e.BytesReceived, 0)
    End Sub

    Private Sub W_CLIENT_DownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) _
        Handles W_CLIENT.DownloadFileCompleted
        Try
            ' Rethrowing sends a failed download to the Catch, which reports it and skips
            ' Process.Start. Finally closes the window either way.
            If e.Error IsNot Nothing Then Throw e.Error
            Process.Start(SAVE_PATH)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Download")
        Finally
            Me.Close()
        End Try
    End Sub
End Class
