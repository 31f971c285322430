' Starts, stops and reports the state of the Windows services MySQL and Apache2 through
' ServiceController, building a new controller on every call. The plain Start and Stop methods act
' only when the service is in a matching state and swallow every error. The AndWait variants block
' for up to one minute until the target state is reached and turn any failure into Err.Raise -999,
' with texts looked up through GetListItem. The status functions return 0 when the state cannot be
' read.
Imports System
Imports System.ServiceProcess
Imports CymeVio.clsLanguageInterface
Public Class Services

    ''' <summary>
    ''' Only Stopped or Paused trigger Start, so a service that is Running or pending is left as is.
    ''' If the service is missing, reading Status throws and the Catch absorbs it.
    ''' </summary>
    Public Shared Sub StartMySQL()
        ' Start the MySQL database service, ignore any errors
        Dim scMySQLService As New ServiceController("MySQL")
        Try
            If scMySQLService.Status.Equals(ServiceControllerStatus.Stopped) _
            Or scMySQLService.Status.Equals(ServiceControllerStatus.Paused) Then
                scMySQLService.Start()
            End If
        Catch ex As Exception
            'Ignore errors
        End Try
    End Sub
    ''' <summary>
    ''' Stop is requested only from Running, so a service that is StartPending or Paused is not
    ''' stopped here.
    ''' </summary>
    Public Shared Sub StopMySQL()
        ' Stop the MySQL database service, ignore any errors
        Dim scMySQLService As New ServiceController("MySQL")
        Try
            If scMySQLService.Status.Equals(ServiceControllerStatus.Running) Then
                scMySQLService.Stop()
            End If
        Catch ex As Exception
            'Ignore errors
        End Try
    End Sub
    Public Shared Sub StartApache2()
        ' Start the Apache2 web service, ignore any errors
        Dim scApache2Service As New ServiceController("Apache2")
        Try
            If scApache2Service.Status.Equals(ServiceControllerStatus.Stopped) _
            Or scApache2Service.Status.Equals(ServiceControllerStatus.Paused) Then
                scApache2Service.Start()
            End If
        Catch ex As Exception
            'Ignore errors
        End Try
    End Sub
    Public Shared Sub StopApache2()
        ' Stop the Apache2 web service, ignore any errors
        Dim scApache2Service As New ServiceController("Apache2")
        Try
            If scApache2Service.Status.Equals(ServiceControllerStatus.Running) Then
                scApache2Service.Stop()
            End If
        Catch ex As Exception
            'Ignore errors
        End Try
    End Sub

    ''' <summary>
    ''' Unlike StartApache2, this blocks the caller until Apache2 reports Running. If that state is
    ''' not reached within TimeSpan(0, 1, 0), WaitForStatus throws and the Catch re-raises the
    ''' failure as error -999, which callers must handle.
    ''' </summary>
    Public Shared Sub StartApacheAndWait()
        ' Start the Apache web service, trap and report any errors
        Dim scApache2Service As New ServiceController("Apache2")
        Try
            If scApache2Service.Status.Equals(ServiceControllerStatus.Stopped) _
            Or scApache2Service.Status.Equals(ServiceControllerStatus.Paused) Then
                scApache2Service.Start()
                scApache2Service.WaitForStatus(ServiceControllerStatus.Running, New TimeSpan(0, 1, 0))
            End If
        Catch ex As Exception
            ' The caught exception is dropped; only the number -999 reaches the caller, with the
            ' first looked-up text as Source and the second as Description.
            Err.Raise(-999, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), GetListItem("394f4589-bd54-488b-b78a-72d185133681"))
        End Try
    End Sub

    Public Shared Sub StartMySQLAndWait()
        ' Start the MySQL database service, trap and report any errors
        Dim scMySQLService As New ServiceController("MySQL")
        Try
            If scMySQLService.Status.Equals(ServiceControllerStatus.Stopped) _
            Or scMySQLService.Status.Equals(ServiceControllerStatus.Paused) Then
                scMySQLService.Start()
                scMySQLService.WaitForStatus(ServiceControllerStatus.Running, New TimeSpan(0, 1, 0))
            End If
        Catch ex As Exception
            Err.Raise(-999, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), GetListItem("5a716fb8-f48c-4588-8d9e-cd90670e70a7"))
        End Try
    End Sub

    Public Shared Sub StopApacheAndWait()
        ' Stop the Apache service, trap and report any errors
        Dim scApache2Service As New ServiceController("Apache2")
        Try
            If scApache2Service.Status.Equals(ServiceControllerStatus.Running) Then
                scApache2Service.Stop()
                ' Stop only sends the request; this wait means the method returns only once the
                ' service reports Stopped, or raises -999 after one minute.
                scApache2Service.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 1, 0))
            End If
        Catch ex As Exception
            Err.Raise(-999, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), GetListItem("03fc96c9-f234-4d9a-be76-4a89058d20ab"))
        End Try
    End Sub

    Public Shared Sub StopMySQLAndWait()
        ' Stop the MySQL service, trap and report any errors
        Dim scMySQLService As New ServiceController("MySQL")
        Try
            If scMySQLService.Status.Equals(ServiceControllerStatus.Running) Then
                scMySQLService.Stop()
                scMySQLService.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 1, 0))
            End If
        Catch ex As Exception
            Err.Raise(-999, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), GetListItem("80bac40d-fb93-44fa-88bf-f7b4fc5123a0"))
        End Try
    End Sub

    ''' <summary>
    ''' The state is read from a fresh controller, so it is current at the time of the call. On any
    ''' failure, such as a service that is not installed, the result is 0, which matches no
    ''' ServiceControllerStatus member (Stopped is 1).
    ''' </summary>
    Public Shared Function MySQLServiceStatus() As ServiceControllerStatus
        Dim scMySQLService As New ServiceController("MySQL")
        Try
            MySQLServiceStatus = scMySQLService.Status
        Catch ex As Exception
            MySQLServiceStatus = 0
        End Try
    End Function

    ''' <summary>
    ''' Same contract as MySQLServiceStatus: 0 means the Apache2 state could not be read.
    ''' </summary>
    Public Shared Function Apache2ServiceStatus() As ServiceControllerStatus
        Dim scApache2Service As New ServiceController("Apache2")
        Try
            Apache2ServiceStatus = scApache2Service.Status
        Catch ex As Exception
            Apache2ServiceStatus = 0
        End Try
    End Function

End Class
