' Keeps the application's language state in shared fields and wraps a PLENGINELib.Engine that
' reads language packs from the LanguagePacks folder under the startup path. Callers set
' LanguageConfigFile and CurrentLanguageID, call SetUpEngineInterface, then LoadAllLanguageValues,
' and finally read terms by key through GetListItem. Setup fills three index-aligned lists of
' language IDs, names and country IDs from the engine, then drops Korean or Japanese entries whose
' fonts are absent. Loading copies two term collections into a sorted key/value cache.
' ChangeLanguage switches the engine and empties that cache, so values must be loaded again
' afterwards.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Public Class clsLanguageInterface
    '*********************************************************************
    ' Necessary in this implementation of a Singleton
    '*********************************************************************
    Private Shared m_engine As PLENGINELib.Engine
    Private Shared m_CurrentLanguageID As String
    Private Shared m_CurrentCountryID As String
    Private Shared m_CurrentLanguageName As String
    Private Shared m_LanguageConfigFile As String = "app.cnfg.xml"
    ''' <summary>
    ''' These three lists are parallel: entry i of each describes the same language, so any removal
    ''' or replacement must touch all three together.
    ''' </summary>
    Private Shared m_LangIDs As ArrayList
    Private Shared m_LangNames As ArrayList
    Private Shared m_CtyIDs As ArrayList


    ''COLLECTION IDS
    Private Const sMainAppCollectionID = "bf12cc70-9400-4dbb-9e13-7b662a82f9a1"
    ''' <summary>
    ''' Both collection IDs are passed unchanged to the engine by LoadAllApplicationValues, main
    ''' first and then update.
    ''' </summary>
    Private Const sUpdateCollectionID = "f5650118-4883-446f-9304-c1e473bfcb4d"

    ''' <summary>
    ''' Resets the shared fields, including the config file name, so the "app.cnfg.xml" initializer
    ''' only holds until an instance is first created.
    ''' </summary>
    Private Sub New()
        'This class can only be instantiated through the Instance property
        m_CurrentLanguageID = ""
        m_CurrentCountryID = ""
        m_LanguageConfigFile = ""
        m_LangIDs = New ArrayList
        m_LangNames = New ArrayList
        m_CtyIDs = New ArrayList
        m_CurrentLanguageName = ""
    End Sub

    ''' <summary>
    ''' The first read creates the single instance and clears the shared state again. A
    ''' LanguageConfigFile set before that first read is lost and must be set again before
    ''' SetUpEngineInterface.
    ''' </summary>
    Public Shared ReadOnly Property Instance()
        Get
            If FInstance Is Nothing Then
                FInstance = New clsLanguageInterface
                m_CurrentLanguageID = ""
                m_CurrentCountryID = ""
                m_LanguageConfigFile = ""
                m_LangIDs = New ArrayList
                m_LangNames = New ArrayList
                m_CtyIDs = New ArrayList
            End If

            Return FInstance
        End Get
    End Property

    Private Shared FInstance As clsLanguageInterface = Nothing
    '*********************************************************************
    Private Shared m_lstTerms As New SortedList
    ''' <summary>
    ''' A key missing from the cache gives Nothing from the SortedList indexer, which
    ''' Convert.ToString turns into an empty string, so lookups before loading return "" rather than
    ''' failing.
    ''' </summary>
    Public Shared ReadOnly Property GetListItem(ByVal Key As String) As String
        Get
            Return Convert.ToString(m_lstTerms(Key))
        End Get
    End Property

    Public Shared Property CurrentLanguageID()
        Get
            Return m_CurrentLanguageID
        End Get
        Set(ByVal Value)
            m_CurrentLanguageID = CStr(Value)
        End Set
    End Property

    Public Shared Property CurrentCountryID()
        Get
            Return m_CurrentCountryID
        End Get
        Set(ByVal Value)
            m_CurrentCountryID = CStr(Value)
        End Set
    End Property

    Public Shared Property CurrentLanguageName()
        Get
            Return m_CurrentLanguageName
        End Get
        Set(ByVal Value)
            m_CurrentLanguageName = CStr(Value)
        End Set
    End Property

    Public Shared Property LanguageConfigFile()
        Get
            Return m_LanguageConfigFile
        End Get
        Set(ByVal Value)
            m_LanguageConfigFile = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' Always replaces the caller's list with a fresh one. If sa is Nothing, reading its length
    ''' throws, the function returns False, and the list is left empty.
    ''' </summary>
    Private Shared Function ConvertStringsToArrayList(ByRef al As ArrayList, _
                                                        ByVal sa() As String) _
                                                                            As Boolean
        Dim bRet As Boolean = True

        Try
            al = New ArrayList
            Dim j As Integer
            For j = 0 To sa.Length - 1
                al.Add(sa(j))
            Next
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    Public Shared Function SetUpEngineInterface() As Boolean
        Dim bRet As Boolean = True

        Try
            ' Both the config file name and the language ID are required. The country ID may be
            ' empty and is passed on as is.
            If m_LanguageConfigFile.Length = 0 Or m_CurrentLanguageID.Length = 0 Then
                bRet = False
            Else
                m_engine = New PLENGINELib.Engine
                ' The engine receives the folder path with a trailing strDirSep, plus the file
                ' name, language and country.
                bRet = m_engine.SetupEngineWithPath(Application.StartupPath & strDirSep & "LanguagePacks" & strDirSep, _
                                                    m_LanguageConfigFile, m_CurrentLanguageID, m_CurrentCountryID)

                If bRet Then
                    Dim enumIDs() As String
                    Dim enumNames() As String
                    Dim enumCtyIDs() As String

                    ' The engine fills three arrays by reference, and their positions line up, so
                    ' the conversions below keep the lists parallel.
                    bRet = m_engine.GetLanguageList(enumNames, enumIDs, enumCtyIDs)

                    If bRet Then
                        If Not ConvertStringsToArrayList(m_LangIDs, enumIDs) Then
                            bRet = False
                        Else
                            If Not ConvertStringsToArrayList(m_LangNames, enumNames) Then
                                bRet = False
                            Else
                                bRet = ConvertStringsToArrayList(m_CtyIDs, enumCtyIDs)
                            End If
                        End If
                        ' Filtering runs whenever the language list was fetched, even if a
                        ' conversion failed, so its result does not affect bRet.
                        FilterLanguagesIfFontMissing()

                    End If
                End If
            End If

        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function
    ''' <summary>
    ''' i is ByRef and is decremented after removal, so the caller's Next lands on the same position
    ''' again, which now holds the following language.
    ''' </summary>
    Private Shared Function RemoveLanguageFromList(ByRef i As Integer) As Boolean
        Dim bRet As Boolean = True
        Try
            m_LangIDs.RemoveAt(i)
            m_LangNames.RemoveAt(i)
            m_CtyIDs.RemoveAt(i)
            i -= 1
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Returns True for any code other than "kor" or "jpn". It also returns True when the Fonts
    ''' folder cannot be read as a string. It returns False only when none of the three listed font
    ''' files exists.
    ''' </summary>
    Private Shared Function AreFontsInstalled(ByVal sCode As String) As Boolean

        Dim bRet As Boolean = True

        Try
            ' The Fonts folder comes from the default user's shell folders in the registry, not
            ' from the current user's.
            Dim o As Object = mdlRegistry.QueryValue(RegistryHive.Users, ".DEFAULT\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Fonts")

            If Not (o = Nothing) And TypeOf o Is String Then
                Dim s As Object = Convert.ToString(o)

                If sCode = "kor" Then

                    ' One file is enough. For example, "kor" with only gulim.ttc present keeps
                    ' bRet True.
                    If Not File.Exists(s & "\app949.fon") And _
                    Not File.Exists(s & "\gulimche.ttf") And _
                    Not File.Exists(s & "\gulim.ttc") Then
                        bRet = False
                    End If
                ElseIf sCode = "jpn" Then

                    If Not File.Exists(s & "\app932.fon") And _
                    Not File.Exists(s & "\msgothic.ttf") And _
                    Not File.Exists(s & "\msgothic.ttc") Then
                        bRet = False
                    End If

                End If

            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    Private Shared Sub FilterLanguagesIfFontMissing()
        Try
            Dim i As Integer
            For i = 0 To m_LangIDs.Count - 1
                ' Only Korean and Japanese entries are checked. Every other language stays in the
                ' list.
                If CStr(m_LangIDs(i)) = "kor" AndAlso Not AreFontsInstalled(CStr(m_LangIDs(i))) Then
                    RemoveLanguageFromList(i)
                ElseIf CStr(m_LangIDs(i)) = "jpn" AndAlso Not AreFontsInstalled(CStr(m_LangIDs(i))) Then
                    RemoveLanguageFromList(i)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This is the public entry for filling the term cache and should follow a successful
    ''' SetUpEngineInterface.
    ''' </summary>
    Public Shared Function LoadAllLanguageValues() As Boolean
        Dim bRet As Boolean = True

        Try
            If Not LoadAllApplicationValues() Then
                bRet = False
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' The setter replaces only this list. The names and country lists are not adjusted to match.
    ''' </summary>
    Public Shared Property LanguageIDs()
        Get
            Return m_LangIDs
        End Get
        Set(ByVal Value)
            m_LangIDs = CType(Value, ArrayList)
        End Set
    End Property

    ''' <summary>
    ''' An index below zero or past the end gives "" instead of throwing. The same holds for
    ''' GetCountryID and GetLanguageName.
    ''' </summary>
    Public Shared Function GetLanguageID(ByVal Idx As Integer) As String
        If m_LangIDs.Count > Idx And Idx > -1 Then
            Return CStr(m_LangIDs(Idx))
        Else
            Return ""
        End If
    End Function

    Public Shared Property CountryIDs()
        Get
            Return m_CtyIDs
        End Get
        Set(ByVal Value)
            m_CtyIDs = CType(Value, ArrayList)
        End Set
    End Property

    Public Shared Function GetCountryID(ByVal Idx As Integer) As String
        If m_CtyIDs.Count > Idx And Idx > -1 Then
            Return CStr(m_CtyIDs(Idx))
        Else
            Return ""
        End If
    End Function

    Public Shared Property LanguageNames()
        Get
            Return m_LangNames
        End Get
        Set(ByVal Value)
            m_LangNames = CType(Value, ArrayList)
        End Set
    End Property

    Public Shared Function GetLanguageName(ByVal Idx As Integer) As String
        If m_LangNames.Count > Idx And Idx > -1 Then
            Return CStr(m_LangNames(Idx))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The count comes from the names list, which stays the same length as the ID lists while they
    ''' are kept parallel.
    ''' </summary>
    Public Shared Function GetNumberOfLanguages() As Integer
        Return m_LangNames.Count
    End Function

    ''' <summary>
    ''' Changes only the engine's loaded language. CurrentLanguageID, CurrentCountryID and the
    ''' language lists are left unchanged. If setup never ran, m_engine is Nothing, and the call
    ''' returns False through the Catch.
    ''' </summary>
    Public Shared Function ChangeLanguage(ByVal sNewLangID As String, _
                                            ByVal sNewCtyID As String) As Boolean
        Dim bRet As Boolean = True

        Try
            bRet = m_engine.LoadLanguage(sNewLangID, sNewCtyID)
            ' The cache is cleared only on success, so a failed switch keeps the old terms
            ' available.
            If bRet Then m_lstTerms.Clear()

        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' sColID may list several collection IDs separated by commas. Each part is sent to the engine
    ''' as is, without trimming, and the results are joined in order. For example, "A,B", where A
    ''' gives 3 terms and B gives 2, yields arrays of 5.
    ''' </summary>
    Public Shared Function GetCollectionOfTerms(ByVal sColID As String, _
                                                ByRef aIds() As String, _
                                                ByRef aVals() As String) _
                                                                    As Boolean

        Dim bRet As Boolean = True

        Try
            ' The test is > 0, so a string whose only comma is at position 0 goes down the
            ' single-collection path whole.
            If (sColID.IndexOfAny(",".ToCharArray) > 0) Then
                Dim saMultCollections() As String = sColID.Split(",".ToCharArray)

                Dim aIdsAL As New ArrayList, aValsAL As New ArrayList
                Dim saColIds() As String, saColVals() As String
                Dim i As Integer
                For i = 0 To saMultCollections.Length - 1
                    If bRet Then
                        bRet = m_engine.GetCollectionOfTerms(saMultCollections(i), saColIds, saColVals)
                        ' A collection that returns no value array counts as a failure, and later
                        ' IDs are skipped because bRet is checked at the top of each pass.
                        If bRet And Not (saColVals Is Nothing) Then
                            If saColVals.Length > 0 Then
                                Dim intCount As Integer

                                For intCount = 0 To saColIds.Length - 1
                                    aIdsAL.Add(saColIds(intCount))
                                    aValsAL.Add(saColVals(intCount))
                                Next
                            End If
                        Else
                            bRet = False
                        End If
                    End If
                Next

                If bRet Then
                    Dim len As Integer = aValsAL.Count
                    ' With zero terms in total, len - 1 is -1, which ReDim turns into empty arrays
                    ' rather than Nothing.
                    ReDim aIds(len - 1)
                    ReDim aVals(len - 1)

                    For i = 0 To len - 1
                        aIds(i) = CStr(aIdsAL(i))
                        aVals(i) = CStr(aValsAL(i))
                    Next
                End If

            Else
                bRet = m_engine.GetCollectionOfTerms(sColID, aIds, aVals)
            End If

        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' An empty collection still returns True and adds nothing to the cache. Values are stored with
    ''' trailing whitespace removed.
    ''' </summary>
    Private Shared Function PutCollectionInArray(ByVal ID As String) As Boolean
        Dim bRet As Boolean = True

        Try
            Dim saIDs() As String, saVals() As String, i As Integer

            bRet = GetCollectionOfTerms(ID, saIDs, saVals)
            If bRet And Not (saVals Is Nothing) Then
                If saVals.Length > 0 Then
                    For i = 0 To saIDs.Length - 1
                        ' SortedList.Add throws on a key already present. The Catch then returns
                        ' False, and the terms added before it stay in the cache, so loading twice
                        ' without clearing fails.
                        m_lstTerms.Add(saIDs(i), saVals(i).TrimEnd)
                    Next
                End If
            Else
                bRet = False
            End If

        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' The update collection is loaded even if the main one fails. The result is False if either
    ''' fails.
    ''' </summary>
    Private Shared Function LoadAllApplicationValues() As Boolean
        Dim bRet As Boolean = True

        Try
            If Not PutCollectionInArray(sMainAppCollectionID) Then
                bRet = False
            End If
            ' Because this runs after the main collection, any key it shares with the main
            ' collection makes Add throw and ends this load early.
            If Not PutCollectionInArray(sUpdateCollectionID) Then
                bRet = False
            End If

        Catch ex As Exception
            bRet = False
        End Try

        Return (bRet)
    End Function


End Class
