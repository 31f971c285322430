Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32

Module FileAccess
	Private Declare Function URLDownloadToFile Lib "urlmon"  Alias "URLDownloadToFileA"(ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer
    Declare Function GetTempPath Lib "kernel32"  Alias "GetTempPathA"(ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA"(ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
	
	Function loadString(ByRef filename As String) As String
		'load the contents of a file and return the contents back as a string
        On Error GoTo PROC_ERR
		
		Dim strTemp As String
		Dim sr As StreamReader
		' A missing file yields an empty string rather than an error.
		If System.IO.File.Exists(filename) Then
            sr = New StreamReader(filename)
            strTemp = sr.ReadToEnd
			sr.Close()
			'UPGRADE_NOTE: Object sr may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67933FBD-6EDE-4071-954B-54B7A5A35DE5"'
            sr = Nothing
		Else
			strTemp = ""
		End If
		loadString = strTemp
		
		Exit Function
		
' After the error is shown, an empty string is returned, as for a missing file.
PROC_ERR: 
		showError("loadString", filename)
		Err.Clear()
        loadString = ""
	End Function

    Function loadBinary(ByRef filename As String) As String
        'load the contents of a file and return the contents back as a string
        On Error GoTo PROC_ERR
        Dim fileno As Integer
        fileno = FreeFile()
        FileOpen(fileno, filename, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        ' FileGet reads as many characters as the string holds, so it is pre-sized to the file
        ' length.
        loadBinary = New String(" ", LOF(fileno))
        'UPGRADE_WARNING: Get has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="E08D0947-A6AF-4B6C-A88C-AD0B59CF5FDC"'
        FileGet(fileno, loadBinary)
        FileClose(fileno)

        Exit Function

PROC_ERR:
        showError("loadString", filename)
        Err.Clear()
        Resume Next
    End Function
	
	Function saveString(ByRef filename As String, ByRef data As String)
		On Error GoTo PROC_ERR
		
		Dim intPos As Integer
		'determine path
		intPos = InStrRev(filename, "\")
		' Left keeps the trailing backslash: for "C:\a\b.txt" the position is 5, giving "C:\a\".
		If intPos > 0 Then
			createFolder(VB.Left(filename, intPos))
		End If
		
		Dim sw As StreamWriter
		' This constructor overwrites any existing file and writes UTF-8.
		sw = New StreamWriter(filename)
		sw.Write(data)
		sw.Close()
		'UPGRADE_NOTE: Object sw may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67933FBD-6EDE-4071-954B-54B7A5A35DE5"'
		sw = Nothing
		
		Exit Function
		
PROC_ERR: 
		showError("saveString", filename & "," & data)
		Err.Clear()
        Resume Next
	End Function
	
	Function createFolder(ByRef foldername As String)
		' Errors are ignored here and execution simply continues.
		On Error Resume Next
		If Not System.IO.Directory.Exists(foldername) Then
			System.IO.Directory.CreateDirectory(foldername)
		End If
		
		Exit Function
		
PROC_ERR: 
		showError("createFolder", foldername)
		Err.Clear()
        Resume Next
	End Function
	
	Function deleteFile(ByRef filename As String)
		On Error GoTo PROC_ERR
		
		System.IO.File.Delete(filename)
		
		Exit Function
		
PROC_ERR: 
		showError("deleteFile", filename)
		Err.Clear()
        Resume Next
	End Function
	
	Function deleteFolder(ByRef foldername As String)
		On Error GoTo PROC_ERR
		
		' True deletes all files and subfolders as well.
		System.IO.Directory.Delete(foldername, True)
		
		Exit Function
		
PROC_ERR: 
		showError("deleteFolder", foldername)
		Err.Clear()
        Resume Next
	End Function
	
	Function DownloadFileTo(ByRef URL As String, ByRef LocalFilename As String) As Boolean
		'downloads the given url to the given local file
		'and returns True on success.
		On Error GoTo PROC_ERR
		
		Dim lngRetVal As Integer
		lngRetVal = URLDownloadToFile(0, URL, LocalFilename, 0, 0)
		
		' URLDownloadToFile returns 0 on success. Any other result leaves the return value False.
		If lngRetVal = 0 Then
			DownloadFileTo = True
		End If
		
		Exit Function
		
PROC_ERR: 
		showError("DownloadFileTo", URL & "," & LocalFilename)
		Err.Clear()
        Resume Next
	End Function
	
	Function downloadDocument(ByRef docid As String, ByRef strURL As String, ByRef strPath As String) As String
		Dim strTargetURL As String
		' The Rnd value makes each request URL differ, e.g. "?docid=42&0.7055475".
		strTargetURL = strURL & "?docid=" & docid & "&" & Rnd
		downloadDocument = DownloadFileTo(strTargetURL, strPath)
	End Function
	
	Function RewritePath(ByRef vPath, ByRef projectid)
		
		Dim sDataPath As String
		sDataPath = ConfigData("DataPath")
		' Ensures a trailing backslash so the folder names below join correctly.
		If VB.Right(sDataPath, 1) <> "\" Then
			sDataPath = sDataPath & "\"
		End If
		
		Dim sProjectFilePath As String
		Dim sDocumentPath As String
		sProjectFilePath = sDataPath & "localprojects\"
		sProjectFilePath = sProjectFilePath & projectid & "\"
		sDocumentPath = sProjectFilePath & "documents\"
		
		Dim strPath As String
		strPath = vPath
		' Only the exact token "[Obvarix Documents]\" is rewritten, e.g. to
		' "D:\data\localprojects\7\documents\".
		strPath = Replace(strPath, "[Obvarix Documents]\", sDocumentPath)
		RewritePath = strPath
	End Function
	
	Function WindowsDirectory() As String
		Dim WinDir As String
		Dim ret As Integer
		
		WinDir = VB.Space(128)
		ret = GetWindowsDirectory(WinDir, Len(WinDir))
		' ret is the number of characters copied, so Left trims the space padding.
		WindowsDirectory = Left(WinDir, ret)
	End Function
	
End Module
