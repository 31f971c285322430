Option Strict On
Imports System.IO
Imports RJH.Utils
''' <summary>
''' Wraps an online update service for the product named by ProductCode, which must be set first
''' because each check copies it into the service. CheckForUpdate and CheckForMessage query the
''' service, and CheckForMessage compares the first update title with a stored value. DownloadTUPD
''' records the target file name and starts a background download. When it completes, the bytes are
''' written to TEMP under that name and OnDownloadComplete reports the full path, while progress
''' callbacks are relayed as OnProgressChanged.
''' </summary>
Public Class UpdaterCheck
    Public Event OnProgressChanged(ByVal bytesRead As Integer, ByVal totalBytes As Integer)
    Public Event OnDownloadComplete(ByVal File As String)
    Private WithEvents _dl As WebDownload.DownloadThread

    Private _sProductCode As String
    Private sFile As String
    Private _sDir As String = System.Environment.GetEnvironmentVariable("TEMP")
    Private oService As New Plexus.Update.UpdateOnline


    Public Function CheckForUpdate() As Boolean
        oService.ProductCode = _sProductCode

        ' Any positive count from the service means an update is available.
        If oService.CheckForUpdate() > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stored value and title share the form "word date number"; the message is new if the title's
    ''' date is later, or the same date with a higher number, e.g. stored "tupd 01/01/2006 0"
    ''' against title "tupd 01/01/2006 3" gives True.
    ''' </summary>
    Public Function CheckForMessage(ByVal RegistryValue As String) As Boolean
        Dim rv() As String

        CheckForMessage = False
        oService.ProductCode = _sProductCode

        If oService.CheckForMessages() > 0 Then
            ' Default used when nothing is stored, so any later date, or the same date with a
            ' number above 0, counts as new.
            If RegistryValue = Nothing Then RegistryValue = "tupd 01/01/2006 0"
            rv = RegistryValue.Split(New Char() {" "c})
            Dim av() As String = oService.UpdateTitle(0).Split(New Char() {" "c})
            ' A fixed culture makes date parsing independent of the machine's locale.
            Dim ci As New System.Globalization.CultureInfo("en-CA")
            If Convert.ToDateTime(rv(1), ci) < Convert.ToDateTime(av(1), ci) Then
                CheckForMessage = True
            Else
                If Convert.ToDateTime(rv(1), ci) = Convert.ToDateTime(av(1), ci) Then
                    If Convert.ToInt32(rv(2)) < Convert.ToInt32(av(2)) Then
                        CheckForMessage = True
                    End If
                End If
            End If
            Return CheckForMessage
        Else

            Return CheckForMessage
        End If
    End Function

    Public Function MessageTitle() As String
        Return oService.UpdateTitle(0)
    End Function


    Public Property ProductCode() As String

        Get
            Return _sProductCode
        End Get

        Set(ByVal Value As String)
            _sProductCode = Value
        End Set
    End Property

    Public Sub DownloadTUPD()
        ' Takes the last path segment of the URL, e.g. ".../files/pack.zip" gives "pack.zip", used
        ' later when saving.
        sFile = Path.GetFileName(New Uri(oService.UpdateFile(0)).LocalPath)
        _dl = New WebDownload.DownloadThread
        _dl.DownloadUrl = oService.UpdateFile(0)
        _dl.Start()
    End Sub

    Private Sub dl_CompleteCallback(ByVal dataDownloaded() As Byte) Handles _dl.CompleteCallback
        ' FileMode.Create overwrites an existing file of the same name.
        Dim fs As New FileStream(_sDir & Path.DirectorySeparatorChar & sFile, FileMode.Create)
        fs.Write(dataDownloaded, 0, dataDownloaded.Length)
        fs.Close()
        RaiseEvent OnDownloadComplete(_sDir & Path.DirectorySeparatorChar & sFile)
    End Sub

    Private Sub dl_ProgressCallback(ByVal bytesRead As Integer, ByVal totalBytes As Integer) Handles _dl.ProgressCallback
        RaiseEvent OnProgressChanged(bytesRead, totalBytes)
    End Sub
End Class
