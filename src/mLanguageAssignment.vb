Option Explicit On 
Imports System.Data.OleDb

Module mLanguageAssignment

    ''' <summary>
    ''' Returns False when the load reports failure or anything throws. Form items are set only
    ''' after a successful load.
    ''' </summary>
    Public Function SetAllLanguageValues() As Boolean
        Dim blnSuccess As Boolean = True

        Try

            'Load all language values from database
            If clsLanguageInterface.LoadAllLanguageValues() Then
                'Set language items on each form
                SetAllLanguageItems()
            Else
                blnSuccess = False
            End If
        Catch ex As Exception
            blnSuccess = False
        End Try

        Return blnSuccess
    End Function


    'Find needed values, set the current language and country for use by forms and populate labels
    Public Function LoadValuesForALanguage(ByVal idx As Integer) As Boolean
        Dim blnSuccess As Boolean = True
        Try
            ' Both IDs come from the same index, so language and country stay paired. They are
            ' stored as current before ChangeLanguage and the reload run.
            Dim strLanguageID As String = clsLanguageInterface.GetLanguageID(idx)
            clsLanguageInterface.CurrentLanguageID = strLanguageID

            Dim strCountryID As String = clsLanguageInterface.GetCountryID(idx)
            clsLanguageInterface.CurrentCountryID = strCountryID

            clsLanguageInterface.ChangeLanguage(strLanguageID, strCountryID)

            blnSuccess = SetAllLanguageValues()
        Catch ex As Exception
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function


    Public Sub SetAllLanguageItems()

    End Sub
End Module
