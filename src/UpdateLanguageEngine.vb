Imports Plexus
Imports System.IO
Imports System.Xml
''' <summary>
''' Loads localized terms from a language engine into a shared sorted list that GetListItem reads by
''' key. SetupEngine must run first: it creates the engine, points it at the rewritten folder and
''' app.cnfg.xml for the given language and country, and on success loads the collection named by
''' the node's collectionID. A comma-separated collectionID is merged into one pair of id and value
''' arrays. Failures surface as a False result rather than an exception.
''' </summary>
Public Class UpdateLanguageEngine

    ''' <summary>
    ''' Shared, so the engine from the most recent SetupEngine call serves every later
    ''' GetCollectionOfTerms call.
    ''' </summary>
    Private Shared m_engine As PLENGINELib.Engine
    Private Shared m_LanguageConfigFile As String = "app.cnfg.xml"
    ''' <summary>
    ''' Shared and never cleared, so a repeated load adds keys; a duplicate key makes Add throw,
    ''' which PutCollectionInArray turns into False after earlier pairs are already stored.
    ''' </summary>
    Private Shared m_lstTerms As New SortedList
    Private sTempDir As String = System.Environment.GetEnvironmentVariable("TEMP")
    Private sDirSeperator As String = Path.DirectorySeparatorChar

    Sub SetupEngine(ByVal node As XmlNode, ByVal CurrentLanguageID As String, ByVal CurrentCountryID As String)
        m_engine = New PLENGINELib.Engine
        If m_engine.SetupEngineWithPath(RewritePath(node.Attributes("path").InnerXml) & sDirSeperator, m_LanguageConfigFile, CurrentLanguageID, CurrentCountryID) Then
            PutCollectionInArray(node.Attributes("collectionID").InnerXml)
        End If
    End Sub

    Shared ReadOnly Property GetListItem(ByVal Key As String) As String
        Get
            ' SortedList returns Nothing for an unknown key instead of throwing.
            Return CStr(m_lstTerms.Item(Key))
        End Get
    End Property

    Private Shared Function PutCollectionInArray(ByVal ID As String) As Boolean
        Dim aIds() As String
        Dim aVals() As String
        Dim i As Integer
        Dim bSuccess As Boolean = True

        Try
            bSuccess = GetCollectionOfTerms(ID, aIds, aVals)
            ' Nothing for the values array counts as failure, while empty arrays succeed with
            ' nothing added.
            If (bSuccess And Not (aVals Is Nothing)) Then
                If (aVals.Length > 0) Then
                    For i = 0 To aIds.Length - 1
                        m_lstTerms.Add(aIds(i), aVals(i))
                    Next
                End If
            Else
                bSuccess = False
            End If
        Catch ex As Exception
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    Public Shared Function GetCollectionOfTerms(ByVal sColID As String, ByRef aIds() As String, ByRef aVals() As String) As Boolean

        Dim bSuccess As Boolean = True
        Try
            ' Requires a comma past index 0, so ",A" goes to the single-ID branch; "12,15"
            ' triggers two engine calls, and an engine return of 0 means failure.
            If sColID.IndexOfAny(",") > 0 Then
                Dim asColIDs() As String = sColID.Split(New Char() {CChar(",")})
                Dim asTotalIDs As New ArrayList
                Dim asTotalVals As New ArrayList
                Dim i As Integer
                For i = 0 To asColIDs.Length - 1
                    ' After the first failing collection, the remaining IDs are skipped and the
                    ' output arrays are left unassigned.
                    If bSuccess Then
                        Dim aTmpIds() As String
                        Dim aTmpVals() As String
                        Dim j As Integer
                        bSuccess = Not (m_engine.GetCollectionOfTerms(asColIDs(i), aTmpIds, aTmpVals) = 0)
                        If (bSuccess And Not (aTmpVals Is Nothing)) Then
                            If (aTmpVals.Length > 0) Then
                                For j = 0 To aTmpIds.Length - 1
                                    asTotalIDs.Add(aTmpIds(j))
                                    asTotalVals.Add(aTmpVals(j))
                                Next
                            End If
                        Else
                            bSuccess = False
                        End If
                    End If
                Next i
                If bSuccess Then
                    Dim icount As Integer = asTotalVals.Count
                    ' With no terms collected, icount is 0 and both arrays become empty.
                    ReDim aIds(icount - 1)
                    ReDim aVals(icount - 1)
                    For i = 0 To icount - 1
                        aIds(i) = CStr(asTotalIDs.Item(i))
                        aVals(i) = CStr(asTotalVals.Item(i))
                    Next
                End If
            Else
                bSuccess = Not (m_engine.GetCollectionOfTerms(sColID, aIds, aVals) = 0)
            End If
        Catch ex As Exception
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    Private Function RewritePath(ByRef pt As Object) As String
        Dim tmp As String = CStr(pt)
        tmp = Replace(tmp, "[base_path]", General.basePath)
        tmp = Replace(tmp, "[web_path]", General.basePath & "\Apache2\htdocs")
        tmp = Replace(tmp, "[system_folder]", System.Environment.SystemDirectory)
        tmp = Replace(tmp, "[server_url]", "http://localhost:" & General.activePort & "/")
        ' Unlike the [temp] handling in Steps, TEMP is substituted without removing a trailing
        ' backslash.
        tmp = Replace(tmp, "[temp]", sTempDir)
        Return tmp
    End Function
End Class
