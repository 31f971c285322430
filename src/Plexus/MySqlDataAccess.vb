Imports MySqlConnector

Namespace Global.Plexus.Data

    ''' <summary>
    ''' Runs statements on a MySQL server, each on its own connection to the current Database.
    ''' </summary>
    Public Class MySqlDataAccess
        Private ReadOnly sServer As String
        Private ReadOnly sUser As String
        Private ReadOnly sPassword As String

        Public Property Database As String

        Public Sub New(ByVal server As String, ByVal user As String, ByVal password As String, ByVal database As String)
            sServer = server
            sUser = user
            sPassword = password
            Me.Database = database
        End Sub

        ''' <summary>
        ''' Returns the rows affected, or -1 when the statement or the connection fails.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal sql As String) As Integer
            Dim csb As New MySqlConnectionStringBuilder()
            csb.Server = sServer
            csb.UserID = sUser
            csb.Password = sPassword
            csb.Database = Database
            Try
                Using conn As New MySqlConnection(csb.ConnectionString)
                    conn.Open()
                    Using cmd As New MySqlCommand(sql, conn)
                        Return cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                Return -1
            End Try
        End Function
    End Class

End Namespace
