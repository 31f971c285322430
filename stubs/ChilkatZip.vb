' Stand-in for the Chilkat zip component, over DotNetZip. On a Unix host what it extracts to a
' folder gets its execute bits (libc's chmod), so an extracted program may be run, as Windows lets
' an extracted .exe run.
Imports System.IO
Imports Ionic.Zip

Namespace Chilkat

    Public Class UnzipPercentDoneEventArgs
        Inherits EventArgs
        Public ReadOnly PercentDone As Integer
        Public Sub New(ByVal percent As Integer)
            PercentDone = percent
        End Sub
    End Class

    Public Class Zip
        Implements IDisposable

        Public Event OnUnzipPercentDone(ByVal sender As Object, ByVal args As UnzipPercentDoneEventArgs)
        Public Encryption As Integer
        Public EncryptKeyLength As Integer = 128
        Public EnableEvents As Boolean
        Public FileName As String = ""
        Public LastErrorText As String = ""
        Friend Password As String
        Private _zip As ZipFile
        Private _done, _total As Long
        Private _pct As Integer

        ''' <summary>
        ''' Returns False for every code, so a caller that needs True here never goes on. The
        ''' Chilkat component returns True for an unlock code it accepts.
        ''' </summary>
        Public Function UnlockComponent(ByVal code As String) As Boolean
            LastErrorText = "The zip component is not unlocked: no unlock code is accepted."
            Return False
        End Function

        Public Sub SetPassword(ByVal pw As String)
            Password = pw
        End Sub

        Private Function Fail(ByVal ex As Exception) As Boolean
            LastErrorText = ex.Message
            Return False
        End Function

        Public Function OpenZip(ByVal path As String) As Boolean
            CloseZip()
            Try
                _zip = ZipFile.Read(path)
                FileName = path
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function OpenFromMemory(ByVal data As Byte()) As Boolean
            CloseZip()
            Try
                _zip = ZipFile.Read(New MemoryStream(data))
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function GetEntryByName(ByVal name As String) As ZipEntry
            Dim e As Ionic.Zip.ZipEntry = Nothing
            If _zip IsNot Nothing Then e = _zip(name)
            If e Is Nothing Then
                LastErrorText = "No entry named " & name
                Return Nothing
            End If
            Return New ZipEntry(Me, e)
        End Function

        Public Function Extract(ByVal dir As String) As Boolean
            Try
                _done = 0 : _total = 0 : _pct = -1
                For Each e As Ionic.Zip.ZipEntry In _zip
                    _total += e.UncompressedSize
                Next
                AddHandler _zip.ExtractProgress, AddressOf Progress
                For Each e As Ionic.Zip.ZipEntry In _zip
                    ZipEntry.Write(e, Me, dir)
                    _done += e.UncompressedSize
                    Report(_done)
                Next
                Report(_total)
                Return True
            Catch ex As Exception
                Return Fail(ex)
            Finally
                If _zip IsNot Nothing Then RemoveHandler _zip.ExtractProgress, AddressOf Progress
            End Try
        End Function

        Private Sub Progress(ByVal sender As Object, ByVal e As ExtractProgressEventArgs)
            If e.EventType = ZipProgressEventType.Extracting_EntryBytesWritten Then Report(_done + e.BytesTransferred)
        End Sub

        Private Sub Report(ByVal n As Long)
            Dim p As Integer = If(_total = 0, 100, CInt(n * 100 \ _total))
            If EnableEvents And p <> _pct Then
                _pct = p
                RaiseEvent OnUnzipPercentDone(Me, New UnzipPercentDoneEventArgs(p))
            End If
        End Sub

        Public Function NewZip(ByVal path As String) As Boolean
            CloseZip()
            _zip = New ZipFile()
            FileName = path
            Return True
        End Function

        ' A folder adds its files; otherwise the last part is a file name or wildcard pattern.
        Public Function AppendFiles(ByVal pattern As String, ByVal recurse As Boolean) As Boolean
            Try
                Dim dir As String = pattern, pat As String = "*"
                If Not Directory.Exists(dir) Then
                    dir = Path.GetDirectoryName(pattern)
                    pat = Path.GetFileName(pattern)
                    If dir = "" Then dir = "."
                End If
                Dim opt As SearchOption = If(recurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)
                For Each f As String In Directory.GetFiles(dir, pat, opt)
                    _zip.AddFile(f, Path.GetDirectoryName(f.Substring(dir.Length).TrimStart("\"c, "/"c)))
                Next
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function WriteZipAndClose() As Boolean
            Try
                If Encryption = 3 And Password <> "" Then
                    For Each e As Ionic.Zip.ZipEntry In _zip
                        e.Password = Password
                        e.Encryption = If(EncryptKeyLength = 128, EncryptionAlgorithm.WinZipAes128, EncryptionAlgorithm.WinZipAes256)
                    Next
                End If
                _zip.Save(FileName)
                CloseZip()
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Sub CloseZip()
            If _zip IsNot Nothing Then _zip.Dispose()
            _zip = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseZip()
        End Sub
    End Class

    Public Class ZipEntry
        Private _owner As Zip
        Private _e As Ionic.Zip.ZipEntry

        Friend Sub New(ByVal owner As Zip, ByVal e As Ionic.Zip.ZipEntry)
            _owner = owner
            _e = e
        End Sub

        Private Declare Function chmod Lib "libc" (ByVal path As String, ByVal mode As Integer) As Integer

        Friend Shared Sub Write(ByVal e As Ionic.Zip.ZipEntry, ByVal owner As Zip, ByVal target As Object)
            Dim pw As String = If(e.UsesEncryption, owner.Password, Nothing)
            If TypeOf target Is Stream Then
                e.ExtractWithPassword(CType(target, Stream), pw)
            Else
                e.ExtractWithPassword(CStr(target), ExtractExistingFileAction.OverwriteSilently, pw)
                If Environment.OSVersion.Platform = PlatformID.Unix And Not e.IsDirectory Then chmod(Path.Combine(CStr(target), e.FileName).Replace("\"c, "/"c), &O755)
            End If
        End Sub

        Public Function Copy() As Byte()
            Try
                Dim ms As New MemoryStream()
                Write(_e, _owner, ms)
                Return ms.ToArray()
            Catch ex As Exception
                _owner.LastErrorText = ex.Message
                Return Nothing
            End Try
        End Function

        Public Function InflateToString(ByVal lineEndingCvt As Boolean) As String
            Dim b As Byte() = Copy()
            If b Is Nothing Then Return Nothing
            Dim s As String = New StreamReader(New MemoryStream(b), True).ReadToEnd()
            If lineEndingCvt Then s = s.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Return s
        End Function

        ' Writes the entry, with its path inside the archive, under dir.
        Public Function ExtractInto(ByVal dir As String) As Boolean
            Try
                Write(_e, _owner, dir)
                Return True
            Catch ex As Exception
                _owner.LastErrorText = ex.Message
                Return False
            End Try
        End Function
    End Class

End Namespace
