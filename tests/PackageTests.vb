Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports Ionic.Zip
Imports Xunit

''' <summary>
''' Update packages behind the licence check: a .tupd built here, opened as CheckFile opens it, its
''' steps run through Updates.ProcessSteps.
''' </summary>
Public Class PackageTests
    ''' <summary>
    ''' Every scratch file in these tests lives under TEMP. The asserts expect the steps' [temp]
    ''' token to resolve to this folder.
    ''' </summary>
    Private ReadOnly Tmp As String = Environment.GetEnvironmentVariable("TEMP")
    ''' <summary>
    ''' Pw reads the database password out of this file, so tests can compare it before and after
    ''' the steps run.
    ''' </summary>
    Private ReadOnly Locals As String = Path.Combine(BasePath, "Apache2", "htdocs", "include", "locals.inc.php")
    ''' <summary>
    ''' Run fills these lists. Lines gets each status line as it becomes selected, Boxes gets each
    ''' message box text in the order the boxes appeared, and Panel gets each distinct "Unzipping"
    ''' panel text. xUnit makes a new instance for each test, so each test starts with empty lists.
    ''' </summary>
    Private Lines As New List(Of String), Boxes As New List(Of String), Panel As New List(Of String)

    ''' <summary>
    ''' Asserts compare against whatever text the current language gives for a term id, not against
    ''' fixed strings.
    ''' </summary>
    Private Shared Function Term(ByVal id As String) As String
        Return CymeVio.clsLanguageInterface.GetListItem(id)
    End Function

    ''' <summary>
    ''' The entries array holds name/content pairs: an even index is an entry name and the next
    ''' index is its content, a string or a byte array. For example, {"steps.xml", xml, "hello.exe",
    ''' bytes} gives two entries. An odd-length array would index past its end at i + 1.
    ''' </summary>
    Private Shared Function ZipOf(ByVal pw As String, ByVal entries() As Object) As Byte()
        Dim ms As New MemoryStream()
        Using z As New ZipFile()
            ' Both statements after Then belong to the single-line If. An empty password therefore
            ' gives a plain zip, and any other password gives AES-256 with that password.
            If pw <> "" Then z.Password = pw : z.Encryption = EncryptionAlgorithm.WinZipAes256
            For i As Integer = 0 To entries.Length - 1 Step 2
                z.AddEntry(CStr(entries(i)), entries(i + 1))
            Next
            z.Save(ms)
        End Using
        ' MemoryStream.ToArray copies the buffer and works even after the stream is closed.
        Return ms.ToArray()
    End Function

    Private Function Pw() As String
        Return Regex.Match(File.ReadAllText(Locals), "mysqli://root:(\w*)@").Groups(1).Value
    End Function

    ' Runs the steps from a package holding the given files, answering the message boxes in turn
    ' and the save dialog with savePath; keeps the status lines, the boxes' texts and the
    ' "Unzipping" texts of the status panel.
    Private Sub Run(ByVal steps As String, ByVal files() As Object, ByVal savePath As String, ByVal ParamArray answers() As DialogResult)
        Dim f As CymeVio.frmMain = MainForm()
        ' The panel is added only once, so repeated Run calls on the same form don't stack
        ' progress panels. The step-count assert reads its Maximum.
        If Not f.barStatus.Panels.Contains(f.pnlProgress) Then f.AddProgressBarPanel()
        Dim tupd As String = Path.Combine(Tmp, "test.tupd")
        ' steps.xml comes first and wraps the given step elements in install/installpath. The
        ' caller's name/content pairs follow it. The whole archive uses the same password that the
        ' reader is given below.
        File.WriteAllBytes(tupd, ZipOf("ZIP_PASSWORD", New Object() {"steps.xml", "<install version=""1.0.0""><installpath type="""">" & steps & "</installpath></install>"}.Concat(files).ToArray()))
        Dim ck As New Chilkat.Zip()
        ' The reader gets the same password and a 256-bit key length, matching the AES-256 writer
        ' in ZipOf.
        ck.Encryption = 3 : ck.EncryptKeyLength = 256 : ck.SetPassword("ZIP_PASSWORD")
        ck.OpenZip(tupd)
        ' The open archive goes into Updates' private static ckzip field by reflection. The steps
        ' then find the package's files in this archive.
        GetType(CymeVio.Updates).GetField("ckzip", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, ck)
        Dim doc As New XmlDocument()
        ' steps.xml is read back out of the encrypted archive rather than taken from the string,
        ' so the XML goes through the same decryption as the package files.
        doc.LoadXml(ck.GetEntryByName("steps.xml").InflateToString(False))
        Dim h As EventHandler = Sub(s, e)
                                    If f.lstStatus.SelectedItem IsNot Nothing Then Lines.Add(CStr(f.lstStatus.SelectedItem))
                                End Sub
        AddHandler f.lstStatus.SelectedIndexChanged, h
        ' done stops the watcher thread. seen makes sure each form is answered once, since a form
        ' stays in OpenForms until it closes and the loop runs about every millisecond.
        Dim done As Boolean, seen As New List(Of Form)
        ' The message boxes and the save dialog are modal and block ProcessSteps on this thread,
        ' so a second thread polls for them and answers them.
        Dim w As New Thread(Sub()
                                Do Until done
                                    Try
                                        Dim p As String = f.pnlStatus.Text
                                        ' Each text is kept once, so Panel ends up holding
                                        ' distinct progress values such as "Unzipping: pack.zip
                                        ' 40%".
                                        If p.StartsWith("Unzipping") And Not Panel.Contains(p) Then Panel.Add(p)
                                        ' ToArray takes a snapshot because forms open and close
                                        ' during the loop. Any exception during a pass is
                                        ' swallowed by the Catch, and the next pass tries again.
                                        For Each b As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            If seen.Contains(b) Then Continue For
                                            ' The forms are told apart by type name, since these
                                            ' form types aren't public.
                                            If b.GetType().Name = "MessageBoxForm" Then
                                                seen.Add(b)
                                                Boxes.Add(CStr(b.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(b)))
                                                ' The nth box gets answers(n - 1), and boxes beyond
                                                ' the given answers get No. For example, with {Yes,
                                                ' No} the first box gets Yes, and the second and any
                                                ' third get No. With no answers, every box gets No.
                                                Dim a As DialogResult = If(Boxes.Count <= answers.Length, answers(Boxes.Count - 1), DialogResult.No)
                                                ' BeginInvoke runs the assignment on the box's own
                                                ' thread. Setting DialogResult closes a modal form.
                                                b.BeginInvoke(Sub() b.DialogResult = a)
                                            ElseIf b.GetType().Name = "DialogForm" Then
                                                seen.Add(b)
                                                b.BeginInvoke(Sub()
                                                                  ' The file-name field is taken to be the only plain
                                                                  ' ComboBox in DropDown style; the exact type check
                                                                  ' skips subclasses. Its text is set to savePath and
                                                                  ' then Save is clicked.
                                                                  b.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) And c.DropDownStyle = ComboBoxStyle.DropDown).Text = savePath
                                                                  b.Controls.OfType(Of Button)().First(Function(c) c.Text = "Save").PerformClick()
                                                              End Sub)
                                            End If
                                        Next
                                    Catch
                                    End Try
                                    ' A 1 ms pause keeps polling fast enough to catch short-lived
                                    ' "Unzipping" texts.
                                    Thread.Sleep(1)
                                Loop
                            End Sub)
        ' A background thread can't keep the test process alive if it never sees done.
        w.IsBackground = True
        w.Start()
        Try
            ' ProcessSteps runs here on the test thread.
            CymeVio.Updates.ProcessSteps(doc, "")
        Finally
            ' The Finally stops the watcher and unhooks the handler even if a step throws. Without
            ' it, later Run calls on the same form would keep adding to this instance's Lines.
            done = True
            RemoveHandler f.lstStatus.SelectedIndexChanged, h
        End Try
    End Sub

    <Fact>
    Public Sub FileStepsWorkOnTheTokenPathsAndAreCountedAndLogged()
        Dim web As String = Path.Combine(BasePath, "Apache2", "htdocs"), ro As String = Path.Combine(Tmp, "ro", "r.txt")
        Directory.CreateDirectory(Path.Combine(Tmp, "ro"))
        File.WriteAllText(ro, "r")
        ' A read-only file gives PROCESSDIRECTORY something to change; the asserts expect its
        ' read-only flag to be cleared.
        File.SetAttributes(ro, FileAttributes.ReadOnly)
        File.WriteAllText(Path.Combine(web, "old.txt"), "o")
        Directory.CreateDirectory(Path.Combine(BasePath, "oldfolder", "sub"))
        ' There are seven steps. The asserts expect [web_path], [base_path] and [temp] to become
        ' htdocs, BasePath and Tmp. hello.exe is a shell script that writes its arguments to
        ' $TEMP/executed.txt. The inner pack.zip entry is 3,000,000 zero bytes (New Byte(2999999)
        ' covers indexes 0 to 2999999), large enough for an unzip progress text to appear.
        Run("<step type=""SAVE"" file=""site/a.txt"" path=""[web_path]""/><step type=""EXECUTE"" file=""hello.exe"" params=""alpha beta""/>" &
            "<step type=""UNZIP"" file=""pack.zip"" path=""[base_path]\unz""/>" &
            "<step type=""CREATEFOLDER"" path=""[temp]\made""/><step type=""PROCESSDIRECTORY"" path=""[temp]\ro""/>" &
            "<step type=""DELETEFILE"" path=""[web_path]\"" file=""old.txt""/><step type=""DELETEFOLDER"" path=""[base_path]\oldfolder""/>",
            {"site/a.txt", "saved", "hello.exe", Text.Encoding.ASCII.GetBytes("#!/bin/sh" & vbLf & "echo ""ran with $*"" > ""$TEMP/executed.txt"""), "pack.zip", ZipOf("", {"b/c.txt", New Byte(2999999) {}})}, Nothing)
        Assert.Equal("saved", File.ReadAllText(Path.Combine(web, "site", "a.txt")))
        Assert.Equal("ran with alpha beta" & vbLf, File.ReadAllText(Path.Combine(Tmp, "executed.txt")))
        ' The EXECUTE step is expected to leave no copy of hello.exe in Tmp.
        Assert.False(File.Exists(Path.Combine(Tmp, "hello.exe")))
        Assert.Equal(3000000, New FileInfo(Path.Combine(BasePath, "unz", "b", "c.txt")).Length)
        ' The pattern accepts any whole-number percentage, so the test doesn't depend on which
        ' progress values the watcher happened to catch.
        Assert.Contains(Panel, Function(p) Regex.IsMatch(p, "^Unzipping: pack\.zip \d+%$"))
        Assert.True(Directory.Exists(Path.Combine(Tmp, "made")))
        Assert.False(File.GetAttributes(ro).HasFlag(FileAttributes.ReadOnly))
        Assert.False(File.Exists(Path.Combine(web, "old.txt")))
        Assert.False(Directory.Exists(Path.Combine(BasePath, "oldfolder")))
        Assert.Equal(Term("594d1705-f4c0-4975-9898-39144f8bc1cb"), Lines.Last())
        ' The maximum is 7, one unit for each step in the package.
        Assert.Equal(7, MainForm().pnlProgress.Maximum)
        Dim log() As String = File.ReadAllLines(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Contoso Labs", "Server.log"))
        ' The log's second-to-last line is the seventh step's completion, and the last line is the
        ' overall result.
        Assert.EndsWith("Step (7) : DELETEFOLDER : Completed", log(log.Length - 2))
        Assert.EndsWith("Update Completed with no Errors", log.Last())
    End Sub

    <Fact>
    Public Sub TemplateStepsFillTheConfigFilesKeepingThePort()
        MainForm()
        Dim conf As String = Path.Combine(BasePath, "Apache2", "conf", "httpd.conf"), before As String = File.ReadAllText(conf), old As String = Pw()
        ' The Listen port is moved to 28080 so CONFIGUREHTTPDCONF has to keep the existing port.
        ' The file has CRLF endings: "\r\nListen 27185\r\n" becomes "\r\nListen 28080\r\n", which
        ' is why the assert below expects vbLf before Listen and vbCrLf after it.
        File.WriteAllText(conf, Regex.Replace(before, "\nListen \d+", vbLf & "Listen 28080"))
        Try
            ' The php folder is created before CONFIGUREPHPINI writes php.ini into it.
            ' GENERATEPASSWORD runs before the config steps, and the test expects
            ' CONFIGURELOCALSINCPHP to write the new password into locals.
            Run("<step type=""CREATEFOLDER"" path=""[base_path]\php""/><step type=""GENERATEPASSWORD""/><step type=""CONFIGUREMYINI""/>" &
                "<step type=""CONFIGUREPHPINI""/><step type=""CONFIGUREHTTPDCONF""/><step type=""CONFIGURELOCALSINCPHP""/>", {}, Nothing)
            ' The config files are expected to hold forward-slash paths, so BasePath is converted
            ' before the Contains checks.
            Dim root As String = BasePath.Replace("\", "/"), httpd As String = File.ReadAllText(conf)
            Assert.Contains(vbLf & "Listen 28080" & vbCrLf, httpd)
            Assert.Contains("Include conf/ssl.conf", httpd)
            Assert.Contains("basedir=""" & root & "/mysql""", File.ReadAllText(Path.Combine(BasePath, "mysql", "my.ini")))
            Assert.Contains("doc_root=""" & root & "/Apache2/htdocs""", File.ReadAllText(Path.Combine(BasePath, "php", "php.ini")))
            Assert.Matches("^[0-9a-f]{32}$", Pw())
            Assert.NotEqual(old, Pw())
        Finally
            File.WriteAllText(conf, before)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceStepsInstallStartStopAndRemoveTheServices()
        MainForm()
        Dim dir As String = Environment.GetEnvironmentVariable("SERVICES_DIR")
        ' Each service is a file in SERVICES_DIR whose content is its state. Deleting both files
        ' means the INSTALL steps have to create them.
        File.Delete(Path.Combine(dir, "Apache2"))
        File.Delete(Path.Combine(dir, "MySQL"))
        Try
            Run("<step type=""INSTALLMYSQL""/><step type=""INSTALLAPACHE2""/><step type=""STARTAPACHE""/><step type=""STARTMYSQL""/>" &
                "<step type=""STOPAPACHE""/><step type=""STOPMYSQL""/><step type=""UNINSTALLAPACHE2""/><step type=""UNINSTALLMYSQL""/>", {}, Nothing)
            ' Nine status lines are expected: one for each of the eight steps in order, then the
            ' completion term.
            Assert.Equal({"a5df0744-22ef-4a59-a453-7c343134f40c", "9880a565-d3dc-4c9f-bcee-8d42a2380913", "11d9798a-91dd-46b3-87e0-74579e3372bf",
                          "3d94e55f-df62-4c7f-96dc-25df8991a8c0", "a8f3878b-4629-4b84-af51-e0d58529d25c", "3da5f457-9714-406d-87af-c78340ee465d",
                          "23848d82-303d-4a2b-9a90-0d3887289009", "6a12c9a4-faa1-43d9-9467-f9158e9fdd7f", "594d1705-f4c0-4975-9898-39144f8bc1cb"}.Select(AddressOf Term), Lines)
            Assert.False(File.Exists(Path.Combine(dir, "Apache2")) Or File.Exists(Path.Combine(dir, "MySQL")))
        Finally
            ' Both services are put back as installed and Stopped, whatever the outcome.
            File.WriteAllText(Path.Combine(dir, "Apache2"), "Stopped")
            File.WriteAllText(Path.Combine(dir, "MySQL"), "Stopped")
        End Try
    End Sub

    <Theory>
    <InlineData("STOPMYSQL", "79068aa9-6a18-4609-837a-67becd19a95a")>
    <InlineData("STARTMYSQL", "610d5bef-743d-434b-a7b3-3848aeeb1d79")>
    Public Sub MySQLLeftPendingEndsTheUpdateWithErrors(ByVal stepType As String, ByVal failed As String)
        MainForm()
        Dim svc As String = Path.Combine(Environment.GetEnvironmentVariable("SERVICES_DIR"), "MySQL")
        ' StartPending is the state both step types are expected to fail on.
        File.WriteAllText(svc, "StartPending")
        Try
            Run("<step type=""" & stepType & """/><step type=""CREATEFOLDER"" path=""[temp]\after""/>", {}, Nothing)
        Finally
            ' The state is reset before asserting, so a failed assert doesn't leave MySQL pending
            ' for later tests.
            File.WriteAllText(svc, "Stopped")
        End Try
        ' Exactly two lines are expected: the step's own failure term, then the term that ends the
        ' update with errors.
        Assert.Equal({Term(failed), Term("09dcb29c-a230-4ef9-ab1c-232051ddbbe2")}, Lines)
    End Sub

    <Fact>
    Public Sub LanguagePackTermsShowInMessage2ZipAndExitPromptWhoseNoHalts()
        MainForm()
        ' The language pack maps the current language and country to t.xml. t.xml defines two
        ' collections: pk (terms z and m) and pk2 (term x).
        Dim pack As Byte() = ZipOf("", {"app.cnfg.xml", "<languages><language id=""" & CymeVio.clsLanguageInterface.CurrentLanguageID & """ country=""" &
            CymeVio.clsLanguageInterface.CurrentCountryID & """ file=""t.xml""/></languages>", "t.xml", "<terms><collection id=""pk""><term id=""z"">Zip it?</term>" &
            "<term id=""m"">Pack loaded</term></collection><collection id=""pk2""><term id=""x"">Stop here?</term></collection></terms>"})
        Dim saved As String = Path.Combine(Tmp, "site.zip")
        ' The ZIP step's box gets Yes, which leads to the save dialog filled with saved. The
        ' EXITPROMPT box gets No, which is expected to halt the update before the last
        ' CREATEFOLDER.
        Run("<step type=""LOADLANGUAGE"" file=""lang.zip"" path=""[temp]\lang"" collectionID=""pk,pk2""/><step type=""MESSAGE2"" termID=""m""/>" &
            "<step type=""ZIP"" termID=""z"" path=""[web_path]\include""/><step type=""EXITPROMPT"" termID=""x""/><step type=""CREATEFOLDER"" path=""[temp]\never""/>",
            {"lang.zip", pack}, saved, DialogResult.Yes, DialogResult.No)
        Assert.Equal({"Zip it?", "Stop here?"}, Boxes)
        ' The first status line is left out of the comparison. MESSAGE2 shows the pack's own text
        ' for m.
        Assert.Equal({"Pack loaded", Term("a919b18d-f072-48e1-9aa3-b7c7322471f9")}, Lines.Skip(1))
        Assert.False(Directory.Exists(Path.Combine(Tmp, "never")))
        Dim ids() As String = Nothing, vals() As String = Nothing
        Assert.True(CymeVio.UpdateLanguageEngine.GetCollectionOfTerms("pk,pk2", ids, vals))
        ' The ids come back in collection order and then in term order within each collection: z
        ' and m from pk, then x.
        Assert.Equal({"z", "m", "x"}, ids)
        Using z As ZipFile = ZipFile.Read(saved)
            ' The include folder is expected to hold locals.inc.php alone, so the saved zip has a
            ' single entry.
            Assert.Equal({"locals.inc.php"}, z.EntryFileNames)
        End Using
    End Sub

    <Fact>
    Public Sub DbSetupScriptCreatesTheDatabaseWithTheReusedPassword()
        MainForm()
        Dim root As New Plexus.Data.MySqlDataAccess("localhost", "root", "", "mysql")
        ' Dropping the database and user first means the script has to create both.
        root.ExecuteNonQuery("DROP DATABASE IF EXISTS obvarix100")
        root.ExecuteNonQuery("DROP USER IF EXISTS obvarix@localhost")
        Run("<step type=""RUBDBSETUPSCRIPT""/>", {}, Nothing)
        ' The connection uses the password already in locals. A DELETE that succeeds and affects 0
        ' rows shows the user, the database and its settings table all exist.
        Assert.Equal(0, New Plexus.Data.MySqlDataAccess("localhost", "obvarix", Pw(), "obvarix100").ExecuteNonQuery("DELETE FROM settings"))
        Assert.Equal(Term("594d1705-f4c0-4975-9898-39144f8bc1cb"), Lines.Last())
    End Sub

    <Fact>
    Public Sub FailedStepAsksWhetherToGoOnAndCountsAsAnError()
        MainForm()
        ' The first BOGUS box gets Yes, so the update goes on and creates wenton. The second gets
        ' No, so stopped is never created.
        Run("<step type=""BOGUS""/><step type=""CREATEFOLDER"" path=""[temp]\wenton""/><step type=""BOGUS""/><step type=""CREATEFOLDER"" path=""[temp]\stopped""/>",
            {}, Nothing, DialogResult.Yes, DialogResult.No)
        Dim ask As String = Term("61985e2e-d7a6-45af-a5af-b81386935743"), bogus As String = Term("5d9fbaa3-f446-4a28-bb52-bcd6df59a0be") & " BOGUS"
        Assert.Equal({ask, ask}, Boxes)
        ' Each unknown step logs a term followed by its type name, and the run ends with the
        ' errors term.
        Assert.Equal({bogus, bogus, Term("09dcb29c-a230-4ef9-ab1c-232051ddbbe2")}, Lines)
        Assert.True(Directory.Exists(Path.Combine(Tmp, "wenton")))
        Assert.False(Directory.Exists(Path.Combine(Tmp, "stopped")))
    End Sub

    <Fact>
    Public Sub ApplyUpdateStopsAtTheLicenceCheckAndComesBack()
        Dim f As CymeVio.frmMain = MainForm()
        ' An empty file is enough, since the click is expected to stop at the licence message
        ' before the package is used.
        File.WriteAllText(Path.Combine(Tmp, "apply.tupd"), "")
        f.txtFileName.Text = Path.Combine(Tmp, "apply.tupd")
        Assert.Contains("not unlocked", AnswerBox(Sub() f.cmdApplyUpdate.PerformClick()))
        ' After the refusal, the busy flag is cleared, the timer runs again and the version panel
        ' shows its normal text.
        Assert.False(CymeVio.globals.bBusy)
        Assert.True(f.timer1.Enabled)
        Assert.Equal(Term("3005babf-3f10-4413-a493-f8b73323bb50") & " " & Application.ProductVersion, f.pnlVersion.Text)
    End Sub
End Class
