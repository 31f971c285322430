Imports System.Net
Imports System.Xml

Namespace Global.Plexus.Update

    ''' <summary>
    ''' Client of the update service. For each product code the service at General.updateURL
    ''' serves "&lt;code&gt;.xml": &lt;product&gt; holding an &lt;update version="..."/&gt; for each update and a
    ''' &lt;notice title="tupd yyyy-MM-dd n" file="x.tupd"/&gt; for each notice.
    ''' An unreachable service or a bad document counts as nothing found.
    ''' </summary>
    Public Class UpdateOnline
        Public ProductCode As String
        Public UpdateTitle() As String
        ''' <summary>
        ''' The full address of each notice's .tupd file, parallel to UpdateTitle.
        ''' </summary>
        Public UpdateFile() As String

        Private Function Query(ByVal sXPath As String) As XmlNodeList
            Dim sAddress As String = CymeVio.General.updateURL & ProductCode & ".xml"
            Dim doc As New XmlDocument()
            doc.LoadXml(New WebClient().DownloadString(sAddress))
            Return doc.SelectNodes(sXPath)
        End Function

        Public Function CheckForUpdate() As Integer
            Try
                Return Query("/product/update").Count
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Public Function CheckForMessages() As Integer
            Try
                Dim notices As XmlNodeList = Query("/product/notice")
                ReDim UpdateTitle(notices.Count - 1)
                ReDim UpdateFile(notices.Count - 1)
                For i As Integer = 0 To notices.Count - 1
                    UpdateTitle(i) = notices(i).Attributes("title").Value
                    UpdateFile(i) = New Uri(New Uri(CymeVio.General.updateURL), notices(i).Attributes("file").Value).ToString()
                Next
                Return notices.Count
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

End Namespace
