Module mShell
    ''' <summary>
    ''' The URL is handed to the shell, which opens it with its default handler. Failures are
    ''' ignored.
    ''' </summary>
    Public Sub OpenBrowser(ByVal URL As String)
        'Uses the windows shell to open a browser
        Try
            Dim psiEXE As New Process            'Create the process object

            ' Mono here finds xdg-open for a URL but never runs it, so xdg-open is started itself.
            If Environment.OSVersion.Platform = PlatformID.Unix Then psiEXE.StartInfo.Arguments = """" & URL & """" : URL = "xdg-open"
            psiEXE.StartInfo.FileName = URL      'Set its path here

            psiEXE.StartInfo.WindowStyle = ProcessWindowStyle.Normal 'Show window normally
            psiEXE.Start()                         'Run it

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The ANSI entry point writes into the caller's string, so the buffer must be allocated before
    ''' the call.
    ''' </summary>
    Private Declare Function FindExecutable _
        Lib "shell32" Alias "FindExecutableA" _
        (ByVal lpFile As String, _
        ByVal lpDirectory As String, _
        ByVal sResult As String) As Integer

    ''' <summary>
    ''' Return codes below this value are treated as errors.
    ''' </summary>
    Private Const ERROR_FILE_SUCCESS As Integer = 32
    ''' <summary>
    ''' The buffer is filled with 260 spaces so the path has room to be written.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260


    Public Function FindDefaultApplication(ByRef FileName As String, _
                            ByRef FilePath As String) As String

        Dim lngSuccess As Integer
        Dim strResult As String


        'Make the initial call to the FindExecutable API by
        'passing it the file name and file path. The lngSuccess
        'variable is set to the number of characters written to
        'the strResult buffer.
        strResult = Space$(MAX_PATH)

        lngSuccess = FindExecutable(FileName, FilePath, strResult)

        If lngSuccess >= ERROR_FILE_SUCCESS Then
            ' The path ends at the first Chr(0). If none is found, the function returns Nothing
            ' rather than "".
            lngSuccess = InStr(strResult, Chr(0))
            If lngSuccess Then

                'The return value is a null string.  The lngSuccess
                'variable is set to the location of the null string
                'in the buffer pointed to by strResult.  Since
                'Visual Basic automatically converts the Windows
                'null-terminated string to a VB string, it is
                'necessary to slice the VB string defining the
                'null string as the first character in the string.
                'Once the null string has been sliced from the VB
                'string, the application path can be read from the
                'VB string.
                FindDefaultApplication = Left$(strResult, lngSuccess - 1)
            End If
        Else
            'If the FindExecutable return code is less than 32, an
            'error occured when trying to find the application.
            FindDefaultApplication = ""
        End If

    End Function

    'Win32 data types required by call to CreateProcess
    Public Structure PROCESS_INFORMATION
        ''' <summary>
        ''' Handles are held in 32-bit Integer fields.
        ''' </summary>
        Dim hProcess As Integer
        Dim hThread As Integer
        Dim dwProcessID As Integer
        Dim dwThreadID As Integer
    End Structure

    Public Structure STARTUPINFO
        ''' <summary>
        ''' Must hold the structure's size before the structure is passed to CreateProcess.
        ''' </summary>
        Dim cb As Integer
        Dim lpReserved As String
        Dim lpDesktop As String
        Dim lpTitle As String
        Dim dwX As Integer
        Dim dwY As Integer
        Dim dwXSize As Integer
        Dim dwYSize As Integer
        Dim dwXCountChars As Integer
        Dim dwYCountChars As Integer
        Dim dwFillAttribute As Integer
        Dim dwFlags As Integer
        Dim wShowWindow As Short
        Dim cbReserved2 As Short
        Dim lpReserved2 As Integer
        Dim hStdInput As Integer
        Dim hStdOutput As Integer
        Dim hStdError As Integer
    End Structure

End Module
