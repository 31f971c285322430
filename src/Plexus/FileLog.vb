Imports System.IO

Namespace Global.Plexus

    ''' <summary>
    ''' Appends time-stamped lines to a log file, creating its folder first.
    ''' </summary>
    Public Class FileLog
        Private ReadOnly sLogFile As String

        Public Sub New(ByVal sPath As String)
            sLogFile = sPath
        End Sub

        Public Sub WriteToLog(ByVal sText As String)
            Directory.CreateDirectory(Path.GetDirectoryName(sLogFile))
            File.AppendAllText(sLogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sText & Environment.NewLine)
        End Sub
    End Class

End Namespace
