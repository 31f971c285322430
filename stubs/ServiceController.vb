' Stand-in for System.ServiceProcess.ServiceController: each service's status is kept in a text
' file named after it, in folder SERVICES_DIR (default: services in the temp folder).
Imports System.IO
Imports System.Threading

Namespace System.ServiceProcess
    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class TimeoutException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ServiceController
        Private _name As String

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Private Function StateFile() As String
            Dim dir As String = Environment.GetEnvironmentVariable("SERVICES_DIR")
            If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Path.GetTempPath(), "services")
            Dim f As String = Path.Combine(dir, _name)
            If Not File.Exists(f) Then Throw New InvalidOperationException("Service " & _name & " was not found on computer '.'.")
            Return f
        End Function

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                Return CType([Enum].Parse(GetType(ServiceControllerStatus), File.ReadAllText(StateFile()).Trim()), ServiceControllerStatus)
            End Get
        End Property

        ''' <summary>
        ''' Sets Running at once, with no StartPending step and no error if the service is already
        ''' running. The library's Start throws InvalidOperationException for a service that is
        ''' already running.
        ''' </summary>
        Public Sub Start()
            File.WriteAllText(StateFile(), "Running")
        End Sub

        Public Sub [Stop]()
            File.WriteAllText(StateFile(), "Stopped")
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim until As DateTime = DateTime.UtcNow + timeout
            Do While Status <> desiredStatus
                If DateTime.UtcNow >= until Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                Thread.Sleep(250)
            Loop
        End Sub
    End Class
End Namespace
