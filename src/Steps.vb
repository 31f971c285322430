Imports Plexus
Imports System
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Net
Imports System.Security

''' <summary>
''' Carries out single update-script actions, each described by an XmlNode whose attributes (file,
''' path, params, url) drive the work. Entries come from the Chilkat archive handed to the
''' constructor: Save extracts into a target folder, while Execute and Unzip extract to the TEMP
''' folder and delete their temporary copy afterwards. Folder and file paths pass through
''' RewritePath, which expands placeholders such as [base_path] and [temp]. Unzip and Zip each build
''' a fresh ckZip2, and its unzip-progress events are re-raised as ZipPercentage with the bare file
''' name. ExitPrompt can set Updates.bHaltUpdates to stop further updates.
''' </summary>
Public Class Steps

    Public Event ZipPercentage(ByVal FileName As String, ByVal PercentComplete As Integer)
    ''' <summary>
    ''' Declared WithEvents so OnUnzipPercentDone reaches the handler at the end of the class; each
    ''' Unzip or Zip call assigns a new instance, and the handler reads whichever instance is
    ''' current.
    ''' </summary>
    WithEvents ckZip2 As New Chilkat.Zip
    ''' <summary>
    ''' Archive holding the update payload; it is supplied by the caller and is never closed or
    ''' disposed here.
    ''' </summary>
    Private ckZip As Chilkat.Zip
    ''' <summary>
    ''' The TEMP value may or may not end in a backslash, which is why RewritePath strips one before
    ''' substituting [temp].
    ''' </summary>
    Private sTempDir As String = System.Environment.GetEnvironmentVariable("TEMP")
    Private sDirSeperator As String = Path.DirectorySeparatorChar

    Public Sub New(ByRef Zip As Chilkat.Zip)
        ckZip = Zip
    End Sub

    ''' <summary>
    ''' A missing entry only produces a status line; no exception is raised, so the script carries
    ''' on.
    ''' </summary>
    Public Sub Save(ByVal node As XmlNode)
        Dim sFile As String = node.Attributes("file").InnerXml
        Dim sDir As String = RewritePath(node.Attributes("path").InnerXml)
        General.AddStatus("Unzipping: " & sFile & " - " & clsLanguageInterface.GetListItem("64a961a4-4d4a-47e1-8a91-eec4bf386333") & " " & sDir)
        Dim e As Chilkat.ZipEntry = ckZip.GetEntryByName(sFile)
        If Not (e Is Nothing) Then
            e.ExtractInto(sDir)
        Else
            General.AddStatus(clsLanguageInterface.GetListItem("557d083f-b296-4755-b46c-c53f2f14afa6"))
        End If
    End Sub

    ''' <summary>
    ''' The program runs hidden and this call blocks until it exits, so the temporary copy is
    ''' deleted only after the process has finished with it.
    ''' </summary>
    Public Sub Execute(ByVal node As XmlNode)
        Dim sFile As String = node.Attributes("file").InnerXml
        Dim sParams As String
        Dim pProcess As Process

        General.AddStatus(clsLanguageInterface.GetListItem("a34c5879-f7d4-4b5a-bf1c-449d3ad5b6c9") & " " & sFile)

        Dim e As Chilkat.ZipEntry = ckZip.GetEntryByName(sFile)
        If Not (e Is Nothing) Then
            e.ExtractInto(sTempDir)
            ' A node without a params attribute makes Attributes("params") return Nothing, so
            ' reading InnerXml throws.
            sParams = node.Attributes("params").InnerXml
            pProcess = New Process()
            ' The entry name is appended as-is to TEMP, e.g. "C:\Temp" & "\" & "setup.exe", the
            ' same place ExtractInto wrote it.
            pProcess.StartInfo.FileName = sTempDir & sDirSeperator & sFile
            pProcess.StartInfo.Arguments = sParams
            pProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            pProcess.Start()
            pProcess.WaitForExit()
            File.Delete(sTempDir & sDirSeperator & sFile)
        Else
            General.AddStatus(clsLanguageInterface.GetListItem("557d083f-b296-4755-b46c-c53f2f14afa6"))
        End If
    End Sub

    Public Sub Url(ByVal node As XmlNode)
        ' A throwaway test.html is written only so FindDefaultApplication has a real .html file to
        ' resolve; it is deleted right after.
        FileAccess.saveString(System.Windows.Forms.Application.StartupPath & "\test.html", "<html></html>")
        Dim sShell As String = FindDefaultApplication("test.html", System.Windows.Forms.Application.StartupPath)
        File.Delete(System.Windows.Forms.Application.StartupPath & "\test.html")
        Dim sURL As String
        Dim testrunurl As Boolean = False
        ' The https base is chosen only if the server's ServerCheck.php body is exactly "On"; any
        ' other body, or a WebException, falls back to localhost on activePort, and other
        ' exception types are not caught.
        If General.bSSLPresent Then
            Try
                'first connect to the server and download the file
                Dim myWebClient As New WebClient()
                Dim myStringWebResource As String = _
                    System.Text.Encoding.ASCII.GetString(myWebClient.DownloadData("https://" + General.sServerName + ":" + CType(General.sSSLPort, String) + "/ServerCheck.php"))
                If myStringWebResource = "On" Then
                    testrunurl = True
                Else
                    testrunurl = False
                End If
            Catch ex As WebException
                testrunurl = False
            End Try
        End If

        If testrunurl Then
            sURL = "https://" & General.sServerName & ":" & General.sSSLPort & "/"
        Else
            sURL = "http://localhost:" & General.activePort & "/"
        End If
        sURL = node.Attributes("url").InnerXml.Replace("[server_url]", sURL)
        sURL = sURL & "?lid=" & clsLanguageInterface.CurrentLanguageID & "&" & "cid=" & clsLanguageInterface.CurrentCountryID
        Dim pProcess As New Process()
        pProcess.StartInfo.FileName = sShell
        pProcess.StartInfo.Arguments = sURL
        pProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        pProcess.Start()
        ' Blocks until the launched application exits.
        pProcess.WaitForExit()
    End Sub

    ''' <summary>
    ''' The entry is itself a zip: its bytes are copied, it is extracted to TEMP, opened as its own
    ''' archive through ckZip2 and extracted into the rewritten path, and the TEMP copy is then
    ''' deleted.
    ''' </summary>
    Public Sub Unzip(ByVal node As XmlNode)
        Dim sFile As String = node.Attributes("file").InnerXml
        Dim sDir As String = RewritePath(node.Attributes("path").InnerXml)
        General.AddStatus(clsLanguageInterface.GetListItem("9bd8d075-2e70-4c4f-b17f-2c526f5191f9") & " " & sFile & " - " & clsLanguageInterface.GetListItem("64a961a4-4d4a-47e1-8a91-eec4bf386333") & " " & sDir)
        Dim e As Chilkat.ZipEntry = ckZip.GetEntryByName(sFile)
        Dim bt As Byte()
        If Not (e Is Nothing) Then
            bt = e.Copy
            e.ExtractInto(sTempDir)
            ckZip2 = New Chilkat.Zip
            ckZip2.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            ' Events must be on for ckZip2 to raise the unzip-progress callback that feeds
            ' ZipPercentage.
            ckZip2.EnableEvents = True
            ckZip2.OpenFromMemory(bt)
            ckZip2.OpenZip(sTempDir & sDirSeperator & sFile)
            ckZip2.Extract(sDir)
            ckZip2.CloseZip()
            ckZip2.Dispose()
            File.Delete(sTempDir & sDirSeperator & sFile)
        Else
            General.AddStatus(clsLanguageInterface.GetListItem("557d083f-b296-4755-b46c-c53f2f14afa6"))
        End If
    End Sub

    Public Sub Message(ByVal message As String)
        ' Script text carries literal "\n" sequences; "Done\nRestart" shows as two lines.
        MsgBox(Replace(message, "\n", vbLf), MsgBoxStyle.OkOnly, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"))
    End Sub

    Public Sub ExitPrompt(ByVal message As String)
        ' Only a No answer logs the status and halts updates; Yes leaves everything unchanged.
        If MsgBox(Replace(message, "\n", vbLf), MsgBoxStyle.YesNo, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460")) = MsgBoxResult.No Then
            General.AddStatus(clsLanguageInterface.GetListItem("a919b18d-f072-48e1-9aa3-b7c7322471f9"))
            Updates.bHaltUpdates = True
        End If
    End Sub

    Public Sub CreateFolder(ByVal node As XmlNode)
        Dim sDir As String = RewritePath(node.Attributes("path").InnerXml)
        ' Creates any missing parent folders and does nothing when the folder already exists.
        Directory.CreateDirectory(sDir)
    End Sub

    Public Sub DeleteFolder(ByVal node As XmlNode)
        Dim sDir As String
        ' On access denial, every file below the folder gets Normal attributes and the delete is
        ' retried once; a second failure propagates.
        Try
            sDir = RewritePath(node.Attributes("path").InnerXml)
            System.IO.Directory.Delete(sDir, True)
        Catch ex As UnauthorizedAccessException
            ProcessDirectory(sDir)
            System.IO.Directory.Delete(sDir, True)
        End Try
    End Sub

    Public Sub DeleteFile(ByVal node As XmlNode)
        Dim full_path As String
        Try
            Dim sDir As String = RewritePath(node.Attributes("path").InnerXml)
            ' The path is joined to the file name without a separator, so the path attribute must
            ' end in one, e.g. "[base_path]\logs\" plus "a.txt".
            full_path = sDir & node.Attributes("file").InnerXml
            System.IO.File.Delete(full_path)
        Catch ex As UnauthorizedAccessException
            'reset the attributes of the protected file so the delete will work
            ProcessFile(full_path)
            System.IO.File.Delete(full_path)
        Catch ioex As IOException
        End Try
    End Sub

    ' Process all files in the directory passed in, recurse on any directories 
    ' that are found, and process the files they contain.
    Shared Sub ProcessDirectory(ByVal targetDirectory As String)
        ' Files are reset first, then subfolders depth-first; the folders' own attributes are left
        ' unchanged.
        Dim fileEntries As String() = Directory.GetFiles(targetDirectory)
        Dim fileName As String
        For Each fileName In fileEntries
            ProcessFile(fileName)
        Next fileName

        ' Recurse into subdirectories of this directory.
        Dim subdirectoryEntries As String() = Directory.GetDirectories(targetDirectory)
        Dim subdirectory As String
        For Each subdirectory In subdirectoryEntries
            ProcessDirectory(subdirectory)
        Next subdirectory
    End Sub 'ProcessDirectory

    Private Shared Sub ProcessFile(ByVal path As String)
        ' Normal clears flags such as read-only, hidden and system, which lets the retried delete
        ' succeed.
        File.SetAttributes(path, FileAttributes.Normal)
    End Sub 'ProcessFile


    ''' <summary>
    ''' An empty message returns before any dialog; the archive is written only after a Yes answer
    ''' and an OK in the save dialog.
    ''' </summary>
    Public Sub Zip(ByVal node As XmlNode, ByVal Message As String)
        ckZip2 = New Chilkat.Zip
        ckZip2.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        ckZip2.EnableEvents = True
        If Message.Length = 0 Then Exit Sub
        Dim bzip As MsgBoxResult = MsgBox(Message, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If bzip <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim objFileBrowser As New SaveFileDialog()
        objFileBrowser.Filter = "Zip File (*.zip)|*.zip"
        If objFileBrowser.ShowDialog() = DialogResult.OK Then
            ckZip2.NewZip(objFileBrowser.FileName)
            ' The rewritten path serves as the file pattern, and False keeps subfolders out of the
            ' archive.
            Dim b As Boolean = ckZip2.AppendFiles(RewritePath(node.Attributes("path").InnerXml), False)
            If Not b Then
                MsgBox(ckZip2.LastErrorText)
                Exit Sub
            Else
                b = ckZip2.WriteZipAndClose()
                If Not b Then
                    MsgBox(ckZip2.LastErrorText)
                End If
                ckZip2.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replacements run in a fixed order and unknown placeholders stay as they are; e.g.
    ''' "[web_path]\img" with basePath "C:\App" becomes "C:\App\Apache2\htdocs\img".
    ''' </summary>
    Public Function RewritePath(ByRef pt As Object) As String
        Dim tmp As String = CStr(pt)
        tmp = Replace(tmp, "[base_path]", General.basePath)
        tmp = Replace(tmp, "[web_path]", General.basePath & "\Apache2\htdocs")
        tmp = Replace(tmp, "[system_folder]", System.Environment.SystemDirectory)
        tmp = Replace(tmp, "[server_url]", "http://localhost:" & General.activePort & "/")
        'sTempDir should not have the '\' on the end.
        tmp = Replace(tmp, "[temp]", striptrailingbs(sTempDir))
        Return tmp
    End Function

    Private Function striptrailingbs(ByRef s As String) As String
        ' Only one trailing backslash is removed: "C:\Temp\" becomes "C:\Temp", and an empty
        ' string comes back empty.
        If Right(s, 1) = "\" Then
            Return Mid(s, 1, Len(s) - 1)
        Else
            Return s
        End If
    End Function

    Private Sub ckZip2_OnUnzipPercentDone(ByVal sender As Object, ByVal args As Chilkat.UnzipPercentDoneEventArgs) Handles ckZip2.OnUnzipPercentDone
        ' Reports only the part after the last separator, e.g. "C:\Temp\pack.zip" gives
        ' "pack.zip"; with no separator LastIndexOf returns -1, so the whole name is used.
        RaiseEvent ZipPercentage(ckZip2.FileName.Substring(ckZip2.FileName.LastIndexOf(sDirSeperator) + 1), args.PercentDone)
    End Sub

End Class
