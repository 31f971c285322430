Imports System.Xml

Namespace Global.PLENGINELib
    ' Reads a language pack: a config file listing the languages, and one terms file per language.
    Public Class Engine
        ''' <summary>
        ''' Prefix joined directly to file names in SetupEngineWithPath and LoadLanguage, so it
        ''' needs its own trailing separator.
        ''' </summary>
        Private m_folder As String
        Private m_langs As XmlNodeList
        ''' <summary>
        ''' Terms of the current language. It is Nothing after a new setup until a language file
        ''' loads.
        ''' </summary>
        Private m_terms As XmlDocument

        Public Function SetupEngineWithPath(ByVal folder As String, ByVal configFile As String, ByVal languageID As String, ByVal countryID As String) As Boolean
            Try
                Dim d As New XmlDocument
                ' The fields below are assigned only after this load succeeds, so a missing or
                ' malformed config returns False and keeps the previous pack's state.
                d.Load(folder & configFile)
                m_folder = folder
                m_langs = d.SelectNodes("/languages/language")
                ' Cleared so that a failed LoadLanguage leaves no terms from an earlier pack.
                m_terms = Nothing
                Return LoadLanguage(languageID, countryID)
            Catch
                Return False
            End Try
        End Function

        Public Function GetLanguageList(ByRef names() As String, ByRef ids() As String, ByRef countryIDs() As String) As Boolean
            If m_langs Is Nothing Then Return False
            Dim n As Integer = m_langs.Count
            ' With no language entries, n - 1 is -1 and ReDim makes empty arrays, so the call
            ' still returns True.
            ReDim names(n - 1) : ReDim ids(n - 1) : ReDim countryIDs(n - 1)
            For i As Integer = 0 To n - 1
                Dim e As XmlElement = CType(m_langs(i), XmlElement)
                names(i) = e.GetAttribute("name")
                ids(i) = e.GetAttribute("id")
                countryIDs(i) = e.GetAttribute("country")
            Next
            Return True
        End Function

        ' An empty country ID matches the first entry with that language ID.
        Public Function LoadLanguage(ByVal languageID As String, ByVal countryID As String) As Boolean
            Try
                ' Before any setup, m_langs is Nothing. The loop then throws, and the Catch turns
                ' that into False.
                For Each e As XmlElement In m_langs
                    If e.GetAttribute("id") = languageID And (countryID = "" Or e.GetAttribute("country") = countryID) Then
                        Dim d As New XmlDocument
                        ' Only the first matching entry is tried. If its file fails to load, the
                        ' Catch ends the search, and m_terms keeps its earlier value.
                        d.Load(m_folder & e.GetAttribute("file"))
                        m_terms = d
                        Return True
                    End If
                Next
            Catch
            End Try
            Return False
        End Function

        Public Function GetCollectionOfTerms(ByVal collectionID As String, ByRef ids() As String, ByRef values() As String) As Boolean
            Try
                For Each c As XmlElement In m_terms.SelectNodes("/terms/collection")
                    If c.GetAttribute("id") = collectionID Then
                        Dim t As XmlNodeList = c.SelectNodes("term")
                        ' The first collection whose id matches wins. A collection with no terms
                        ' yields empty arrays and True.
                        ReDim ids(t.Count - 1) : ReDim values(t.Count - 1)
                        For i As Integer = 0 To t.Count - 1
                            ids(i) = CType(t(i), XmlElement).GetAttribute("id")
                            values(i) = t(i).InnerText
                        Next
                        Return True
                    End If
                Next
            Catch
            End Try
            Return False
        End Function
    End Class
End Namespace
