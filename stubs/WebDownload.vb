' Stand-in for the RJH.Utils WebDownload helper: downloads a URL on a background thread.
Imports System.IO
Imports System.Net
Imports System.Threading

Namespace RJH.Utils
    Public Class WebDownload

        Public Class DownloadThread
            Public Event ProgressCallback(ByVal bytesRead As Integer, ByVal totalBytes As Integer)
            Public Event CompleteCallback(ByVal dataDownloaded() As Byte)
            Public Property DownloadUrl As String

            Public Sub Start()
                Dim t As New Thread(AddressOf Download)
                t.IsBackground = True
                t.Start()
            End Sub

            ' totalBytes is -1 when the server sends no length. There is no error event, so a failed
            ' download raises no CompleteCallback.
            Private Sub Download()
                Try
                    Using resp As WebResponse = WebRequest.Create(DownloadUrl).GetResponse(), s As Stream = resp.GetResponseStream()
                        Dim total As Integer = CInt(resp.ContentLength)
                        Dim ms As New MemoryStream(), buf(8191) As Byte, n As Integer
                        Do
                            n = s.Read(buf, 0, buf.Length)
                            If n <= 0 Then Exit Do
                            ms.Write(buf, 0, n)
                            RaiseEvent ProgressCallback(CInt(ms.Length), total)
                        Loop
                        RaiseEvent CompleteCallback(ms.ToArray())
                    End Using
                Catch ex As Exception
                End Try
            End Sub
        End Class

    End Class
End Namespace
