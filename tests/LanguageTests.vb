Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit
Imports CymeVio

Public Class LanguageTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, but MainForm returns the one cached form. All
    ''' tests therefore share its language state, which the Finally blocks put back.
    ''' </summary>
    Private ReadOnly f As frmMain = MainForm()

    <Fact>
    Public Sub ChoosingFrenchReloadsTextsAndExitRemembersIt()
        Dim items As Menu.MenuItemCollection = f.mnuLanguage.MenuItems
        ' Exactly two languages are listed, in pack order, and English at index 0 starts checked.
        Assert.Equal({"English (United States)", "Français (Canada)"}, items.Cast(Of MenuItem)().Select(Function(m) m.Text))
        Assert.True(items(0).Checked)
        Try
            ' Clicking the French item must reload the visible texts. The About button then shows
            ' the current translation of its term, not the English "About".
            items(1).PerformClick()
            Assert.True(items(1).Checked And Not items(0).Checked)
            Assert.Equal(clsLanguageInterface.GetListItem("b4ed70ed-ebb4-4e9d-897f-f3b5b4111679"), f.cmdAbout.Text)
            Assert.NotEqual("About", f.cmdAbout.Text)
            Assert.StartsWith(clsLanguageInterface.GetListItem("3005babf-3f10-4413-a493-f8b73323bb50") & " ", f.pnlVersion.Text)
            ' Saves the chosen language under the current user's key, as its id, country and
            ' display name.
            General.WriteRegistryData()
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Plexus\ConfigTool\Language")
            Assert.Equal({"fra", "ca", "Français (Canada)"}, {key.GetValue("LanguageID"), key.GetValue("CountryID"), key.GetValue("LanguageName")})
        Finally
            ' Switches back to English and deletes the key so later tests start from the default.
            ' The False argument means no error if the key is already gone.
            items(0).PerformClick()
            Registry.CurrentUser.DeleteSubKeyTree("Software\Plexus\ConfigTool\Language", False)
        End Try
        Assert.Equal("About", f.cmdAbout.Text)
    End Sub

    <Fact>
    Public Sub LanguageIndexPairsIdsAndUnknownsFail()
        ' Index 1 gives the French id, country and name. Index 2 is past the two configured
        ' languages and gives "".
        Assert.Equal({"fra", "ca", "Français (Canada)"}, {clsLanguageInterface.GetLanguageID(1), clsLanguageInterface.GetCountryID(1), clsLanguageInterface.GetLanguageName(1)})
        Assert.Equal("", clsLanguageInterface.GetLanguageID(2))
        ' An unknown language pair is refused, and English texts stay in force.
        Assert.False(clsLanguageInterface.ChangeLanguage("deu", "de"))
        Assert.Equal("About", clsLanguageInterface.GetListItem("b4ed70ed-ebb4-4e9d-897f-f3b5b4111679"))
        Dim ids() As String = Nothing, vals() As String = Nothing, main() As String = Nothing, upd() As String = Nothing
        Assert.True(clsLanguageInterface.GetCollectionOfTerms("bf12cc70-9400-4dbb-9e13-7b662a82f9a1", main, vals))
        Assert.True(clsLanguageInterface.GetCollectionOfTerms("f5650118-4883-446f-9304-c1e473bfcb4d", upd, vals))
        ' A comma-separated list yields each id's terms in list order, with the values array
        ' parallel to them.
        Assert.True(clsLanguageInterface.GetCollectionOfTerms("bf12cc70-9400-4dbb-9e13-7b662a82f9a1,f5650118-4883-446f-9304-c1e473bfcb4d", ids, vals))
        Assert.Equal(main.Concat(upd), ids)
        Assert.Equal(ids.Length, vals.Length)
        Assert.False(clsLanguageInterface.GetCollectionOfTerms("00000000-0000-0000-0000-000000000000", ids, vals))
        ' One id that is not found in the list fails the whole call.
        Assert.False(clsLanguageInterface.GetCollectionOfTerms("bf12cc70-9400-4dbb-9e13-7b662a82f9a1,00000000-0000-0000-0000-000000000000", ids, vals))
    End Sub

    <Fact>
    Public Sub KoreanStaysWhenFontsFolderIsNotKnown()
        Dim packs As String = Path.Combine(Application.StartupPath, "LanguagePacks")
        ' Writes a second config: the app config with a Korean entry added that reuses the English
        ' pack file.
        File.WriteAllText(Path.Combine(packs, "kor.cnfg.xml"), File.ReadAllText(Path.Combine(packs, "app.cnfg.xml")).Replace("</languages>", "<language name=""Korean"" id=""kor"" country=""kr"" file=""eng-us.xml"" /></languages>"))
        Try
            clsLanguageInterface.LanguageConfigFile = "kor.cnfg.xml"
            ' Loading that config must succeed and put Korean third, at index 2.
            Assert.True(clsLanguageInterface.SetUpEngineInterface())
            Assert.Equal("kor", clsLanguageInterface.GetLanguageID(2))
        Finally
            ' Restores the normal config and reloads it, so other tests see two languages again.
            clsLanguageInterface.LanguageConfigFile = "app.cnfg.xml"
            clsLanguageInterface.SetUpEngineInterface()
        End Try
    End Sub
End Class
