''' <summary>
''' Downloads one file in the background and reports its progress and end through events, which
''' arrive on the thread that called Download.
''' </summary>
Public Class FileDownloader

    Public Event ProgressChanged(ByVal BytesReceived As Long, ByVal TotalBytes As Long)
    Public Event DownloadCompleted(ByVal Cancelled As Boolean, ByVal ErrorMessage As String)

    Private WithEvents _client As New System.Net.WebClient

    Public Sub Download(ByVal strUrl As String, ByVal strFileName As String)
        _client.DownloadFileAsync(New Uri(strUrl), strFileName)
    End Sub

    Public Sub Cancel()
        _client.CancelAsync()
    End Sub

    Private Sub OnProgress(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles _client.DownloadProgressChanged
        RaiseEvent ProgressChanged(e.BytesReceived, e.TotalBytesToReceive)
    End Sub

    Private Sub OnCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles _client.DownloadFileCompleted
        If e.Error Is Nothing Then
            RaiseEvent DownloadCompleted(e.Cancelled, "")
        Else
            RaiseEvent DownloadCompleted(e.Cancelled, e.Error.Message)
        End If
    End Sub
End Class
