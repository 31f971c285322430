Imports Chilkat
Imports System
Imports System.IO
Imports System.Environment
Imports System.Xml
Imports System.ServiceProcess
Imports Plexus

Module Updates

    ''' <summary>
    ''' Public stop flag for the step loop. ProcessSteps resets it to False before the first step
    ''' and checks it after each step; when it is True the loop ends and the final success or error
    ''' summary is not shown. Being public, it can be set from outside this module while steps run.
    ''' </summary>
    Public bHaltUpdates As Boolean = False

    ''' <summary>
    ''' Archive shared by CheckFile and ProcessSteps. CheckFile replaces it on each call and opens
    ''' the package into it, then ProcessSteps hands it to the Steps object, so step handlers read
    ''' from whichever archive CheckFile opened most recently.
    ''' </summary>
    Private ckzip As Chilkat.Zip

    ' Store the logging path for the application...
    Dim sAppDataPath As String = GetFolderPath(SpecialFolder.CommonApplicationData)
    ' Define a Directory Separator Character
    Dim sDirSep As String = System.IO.Path.DirectorySeparatorChar
    ' Define our File Logging class
    Dim pLog As New FileLog(sAppDataPath & sDirSep & "Contoso Labs" & sDirSep & "Server.log")

    ''' <summary>
    ''' Chooses which installpath block of steps.xml CheckFile runs. Installation uses the sType
    ''' passed by the caller, Uninstall always uses "uninstall", and Manual uses "manual" but only
    ''' after a version check.
    ''' </summary>
    Public Enum UpgradeType
        Installation
        Uninstall
        Manual
    End Enum


    '=================================================================
    'Check an upgrade file to verify that it contains what it should.
    '=================================================================
    Public Sub CheckFile(ByRef Filename As String, ByVal udtUpgradeType As UpgradeType, Optional ByVal sType As String = "")
        ' Holds the steps.xml entry looked up inside the opened archive in every branch.
        Dim Entry As Chilkat.ZipEntry

        ' A new Zip object is built on every call, and it must be unlocked before any other use.
        ' On failure the Chilkat error text is shown and the sub returns without touching the file
        ' or the menu.
        ckzip = New Chilkat.Zip
        If (Not ckzip.UnlockComponent("CHILKAT_UNLOCK_CODE")) Then
            MsgBox(ckzip.LastErrorText)
            Exit Sub
        End If

        If File.Exists(Filename) Then

            ' Encryption settings and the password are applied before OpenZip, so entries in the
            ' package can be inflated later. Because Encryption has just been set to a non-zero
            ' value, the password call always runs.
            ckzip.Encryption = 3
            ckzip.EncryptKeyLength = 256
            If (Not ckzip.Encryption = 0) Then
                ckzip.SetPassword("ZIP_PASSWORD")
            End If

            ' The archive stays open through the whole Select below, because the step handlers
            ' given ckzip may extract from it; it is closed only after ProcessSteps returns.
            ckzip.OpenZip(Filename)

            ' The language menu stays disabled from the moment the archive is opened until after
            ' CloseZip, and is turned back on only on the normal path through this sub.
            globals.mainForm.mnuLanguage.Enabled = False

            Select Case udtUpgradeType
                Case UpgradeType.Installation
                    Dim xstepsXml As New XmlDocument()
                    Entry = ckzip.GetEntryByName("steps.xml")
                    ' InflateToString(False) decompresses the steps.xml entry into a string, which
                    ' is then parsed as XML. The same document is read again by ProcessSteps
                    ' through an XPath filter on installpath type.
                    xstepsXml.LoadXml(Entry.InflateToString(False))
                    Call ProcessSteps(xstepsXml, sType)

                Case UpgradeType.Uninstall
                    Dim xstepsXml As New XmlDocument()
                    Entry = ckzip.GetEntryByName("steps.xml")
                    xstepsXml.LoadXml(Entry.InflateToString(False))
                    ' Uninstall ignores sType and always runs the steps under installpath type
                    ' "uninstall".
                    Call ProcessSteps(xstepsXml, "uninstall")

                Case UpgradeType.Manual
                    Try
                        Dim xUpgradeXml As New XmlDocument()
                        Dim xnode As XmlElement
                        Dim sVersionNumber() As String
                        Dim sCurrVersionNumber() As String

                        ' Only the Manual branch checks that steps.xml exists. A missing entry
                        ' shows the same message as a missing package file.
                        Entry = ckzip.GetEntryByName("steps.xml")


                        If Not Entry Is Nothing Then
                            xUpgradeXml.LoadXml(Entry.InflateToString(False))
                            ' Get our update version
                            xnode = xUpgradeXml.SelectSingleNode("/install")
                            ' Reads the version attribute of the root install element and splits
                            ' it on dots. For example, "2.1.4" becomes {"2","1","4"}. If the
                            ' attribute has fewer than three parts, the indexing below throws, and
                            ' the Catch shows the generic error.
                            sVersionNumber = xnode.Attributes("version").InnerXml.Split(".")
                            ' Get our current version
                            sCurrVersionNumber = Application.ProductVersion.Split(".")
                            ' Check the version math us
                            If sCurrVersionNumber(0) = sVersionNumber(0) And _
                              sCurrVersionNumber(1) = sVersionNumber(1) And _
                              sCurrVersionNumber(2) = sVersionNumber(2) Then
                                Call ProcessSteps(xUpgradeXml, "manual")
                            Else
                                MessageBox.Show(clsLanguageInterface.GetListItem("9af53118-f50a-4c18-8d59-242a112e41fb"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            MessageBox.Show(clsLanguageInterface.GetListItem("df405d2a-ae10-417a-96fe-d5e4fabc57a1"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Catch exp As Exception
                        ' Any exception in the Manual branch, including XML parse errors or a
                        ' missing install node, ends up here with the same message as a missing
                        ' steps.xml.
                        MessageBox.Show(clsLanguageInterface.GetListItem("df405d2a-ae10-417a-96fe-d5e4fabc57a1"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

            End Select
            ' CloseZip runs only after ProcessSteps has finished, so every step has the archive
            ' available while it executes.
            ckzip.CloseZip()


            globals.mainForm.mnuLanguage.Enabled = True

        Else
            ' A path that does not exist on disk shows the same text as a missing steps.xml, but
            ' as an exclamation box.
            MsgBox(clsLanguageInterface.GetListItem("df405d2a-ae10-417a-96fe-d5e4fabc57a1"), MsgBoxStyle.Exclamation, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"))
        End If

    End Sub
    
    ''' <summary>
    ''' WithEvents lets objSteps_ZipPercentage receive progress from the Steps instance. A new
    ''' instance is assigned on each ProcessSteps call, and the handler follows the current one.
    ''' </summary>
    Private WithEvents objSteps As Steps
    Public Sub ProcessSteps(ByRef xUpgradeXml As XmlDocument, Optional ByVal sType As String = "")
        Dim i As Integer 'general counter
        ' Counts failed steps: exceptions the user chose to continue past, plus service start or
        ' stop checks that did not reach the expected state.
        Dim iFailures As Integer = 0
        Dim xNodeList As XmlNodeList

        Try

            ' Steps is built around the module archive, so ProcessSteps expects CheckFile to have
            ' opened ckzip first.
            objSteps = New Steps(ckzip)

            ' One Setup object serves every setup-type step in this run, so any state it keeps
            ' carries from one step to the next.
            Dim objSetup As New Setup(basePath)


            ' Selects only the step children of the installpath whose type equals sType. For
            ' example, "manual" gives /install/installpath[@type='manual']/step. Steps run in
            ' document order, and an unmatched type yields zero steps.
            xNodeList = xUpgradeXml.SelectNodes("/install/installpath[@type='" & sType & "']/step")
            iFailures = 0
            bHaltUpdates = False

            ' The step count is logged before any step runs. With zero steps the loop is skipped
            ' and the no-errors summary is reported.
            pLog.WriteToLog("Number of Steps to Complete: " & xNodeList.Count)

            ' The progress bar maximum equals the step count, and the bar's value is set to i + 1
            ' after each completed iteration, so the bar is full after the last step.
            globals.mainForm.pnlProgress.Maximum = xNodeList.Count

            For i = 0 To xNodeList.Count - 1
                Try
                    ' Step types are upper-cased, so "save", "Save" and "SAVE" all match. A step
                    ' with no type attribute throws here, and the Catch below counts it as a
                    ' failure.
                    Select Case UCase(xNodeList.Item(i).Attributes("type").InnerXml)
                        ' -- Save
                        Case "SAVE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : SAVE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.Save(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : SAVE : Completed")
                            ' -- Execute
                        Case "EXECUTE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : EXECUTE : Started  [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.Execute(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : EXECUTE : Completed")
                            ' -- URL
                        Case "URL"
                            pLog.WriteToLog("Step (" & i + 1 & ") : URL : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.Url(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : URL : Completed")
                            ' -- UNZIP
                        Case "UNZIP"
                            pLog.WriteToLog("Step (" & i + 1 & ") : UNZIP : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.Unzip(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : UNZIP : Completed")
                            ' -- Displays a message in the progress bar.
                        Case "MESSAGE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : MESSAGE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' MESSAGE, MESSAGE2, EXITPROMPT and ZIP resolve their text through
                            ' UpdateLanguageEngine using the step's termID attribute, not through
                            ' clsLanguageInterface as the built-in status lines do.
                            objSteps.Message(UpdateLanguageEngine.GetListItem(xNodeList.Item(i).Attributes("termID").InnerXml))

                            pLog.WriteToLog("Step (" & i + 1 & ") : MESSAGE : Completed")
                            ' -- Exits the Updates.
                        Case "EXITPROMPT"
                            pLog.WriteToLog("Step (" & i + 1 & ") : EXITPROMPT : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.ExitPrompt(UpdateLanguageEngine.GetListItem(xNodeList.Item(i).Attributes("termID").InnerXml))

                            pLog.WriteToLog("Step (" & i + 1 & ") : EXITPROMPT : Completed")
                            'set the cursor
                        Case "WAITCURSOR"
                            pLog.WriteToLog("Step (" & i + 1 & ") : WAITCURSOR : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' WAITCURSOR and REGULARCURSOR change only the mouse cursor and never
                            ' call into Steps or Setup.
                            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                            pLog.WriteToLog("Step (" & i + 1 & ") : WAITCURSOR : Completed")
                        Case "REGULARCURSOR"
                            pLog.WriteToLog("Step (" & i + 1 & ") : REGULARCURSOR : Started [" & xNodeList.Item(i).OuterXml & "]")

                            Cursor.Current = System.Windows.Forms.Cursors.Default

                            pLog.WriteToLog("Step (" & i + 1 & ") : REGULARCURSOR : Completed")
                            'deal with services
                        Case "STOPAPACHE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : STOPAPACHE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' After the stop call, the service state is checked. If Apache is not
                            ' Stopped, the failure is counted and the loop ends at once, with no
                            ' Yes/No prompt and no progress update for this step. The
                            ' completed-with-errors summary still follows.
                            StopApacheAndWait()
                            If (Apache2ServiceStatus() <> ServiceControllerStatus.Stopped) Then
                                AddStatus(clsLanguageInterface.GetListItem("508593f8-e25e-4246-babe-268f401a3928"))
                                iFailures = iFailures + 1
                                Exit For
                            Else
                                AddStatus(clsLanguageInterface.GetListItem("a8f3878b-4629-4b84-af51-e0d58529d25c"))
                            End If

                            pLog.WriteToLog("Step (" & i + 1 & ") : STOPAPACHE : Completed")
                        Case "STARTAPACHE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : STARTAPACHE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' Same pattern as STOPAPACHE, but here success requires the Running
                            ' state.
                            StartApacheAndWait()
                            If (Apache2ServiceStatus() <> ServiceControllerStatus.Running) Then
                                AddStatus(clsLanguageInterface.GetListItem("86189e1d-8455-4d02-bd09-f034ff1549e9"))
                                iFailures = iFailures + 1
                                Exit For
                            Else
                                AddStatus(clsLanguageInterface.GetListItem("11d9798a-91dd-46b3-87e0-74579e3372bf"))
                            End If

                            pLog.WriteToLog("Step (" & i + 1 & ") : STARTAPACHE : Completed")
                        Case "STOPMYSQL"
                            pLog.WriteToLog("Step (" & i + 1 & ") : STOPMYSQL : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' Same pattern for the MySQL service: anything other than Stopped
                            ' counts a failure and ends the loop without prompting.
                            StopMySQLAndWait()
                            If (MySQLServiceStatus() <> ServiceControllerStatus.Stopped) Then
                                AddStatus(clsLanguageInterface.GetListItem("79068aa9-6a18-4609-837a-67becd19a95a"))
                                iFailures = iFailures + 1
                                Exit For
                            Else
                                AddStatus(clsLanguageInterface.GetListItem("3da5f457-9714-406d-87af-c78340ee465d"))
                            End If

                            pLog.WriteToLog("Step (" & i + 1 & ") : STOPMYSQL : Completed")
                        Case "STARTMYSQL"
                            pLog.WriteToLog("Step (" & i + 1 & ") : STARTMYSQL : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' Anything other than Running after the start attempt counts a failure
                            ' and ends the loop.
                            StartMySQLAndWait()
                            If (MySQLServiceStatus() <> ServiceControllerStatus.Running) Then
                                AddStatus(clsLanguageInterface.GetListItem("610d5bef-743d-434b-a7b3-3848aeeb1d79"))
                                iFailures = iFailures + 1
                                Exit For
                            Else
                                AddStatus(clsLanguageInterface.GetListItem("3d94e55f-df62-4c7f-96dc-25df8991a8c0"))
                            End If

                            pLog.WriteToLog("Step (" & i + 1 & ") : STARTMYSQL : Completed")
                            'do the setup functions
                        Case "GENERATEPASSWORD"
                            pLog.WriteToLog("Step (" & i + 1 & ") : GENERATEPASSWORD : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' Each setup step first posts a localized status line and then calls
                            ' the matching Setup method. Exceptions from that method go to the
                            ' per-step Catch.
                            AddStatus(clsLanguageInterface.GetListItem("3e6d6c95-ebdd-462c-8fb0-16b145ce4a36"))
                            objSetup.GeneratePassword()

                            pLog.WriteToLog("Step (" & i + 1 & ") : GENERATEPASSWORD : Completed")
                        Case "INSTALLMYSQL"
                            pLog.WriteToLog("Step (" & i + 1 & ") : INSTALLMYSQL : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("a5df0744-22ef-4a59-a453-7c343134f40c"))
                            objSetup.InstallMySQL()

                            pLog.WriteToLog("Step (" & i + 1 & ") : INSTALLMYSQL : Completed")
                        Case "CONFIGUREMYINI"
                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREMYINI : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("603dc21a-b363-4617-8c9c-5fab9771a3a3"))
                            objSetup.Configure_My_ini()

                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREMYINI : Completed")
                        Case "CONFIGUREPHPINI"
                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREPHPINI : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("e01baf9f-1281-49dd-b398-6406abb0b104"))
                            objSetup.Configure_php_ini()

                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREPHPINI : Completed")
                        Case "CONFIGUREHTTPDCONF"
                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREHTTPDCONF : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("e498b907-d851-4bba-aa48-8281a240da1a"))
                            objSetup.Configure_httpd_conf()

                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGUREHTTPDCONF : Completed")
                        Case "CONFIGURELOCALSINCPHP"
                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGURELOCALSINCPHP : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("60e501b8-ee39-4c03-84fa-99bdca915b90"))
                            objSetup.Configure_locals_inc_php()

                            pLog.WriteToLog("Step (" & i + 1 & ") : CONFIGURELOCALSINCPHP : Completed")
                        Case "INSTALLAPACHE2"
                            pLog.WriteToLog("Step (" & i + 1 & ") : INSTALLAPACHE2 : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("9880a565-d3dc-4c9f-bcee-8d42a2380913"))
                            objSetup.InstallApache2()

                            pLog.WriteToLog("Step (" & i + 1 & ") : INSTALLAPACHE2 : Completed")
                        ' The step type string and the called method share this spelling, so a
                        ' steps.xml entry must use exactly RUBDBSETUPSCRIPT to reach it.
                        Case "RUBDBSETUPSCRIPT"
                            pLog.WriteToLog("Step (" & i + 1 & ") : RUBDBSETUPSCRIPT : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("482bb52d-eb34-472f-8498-c9e8aa0caef6"))
                            objSetup.RubDBSetupScript()

                            pLog.WriteToLog("Step (" & i + 1 & ") : RUBDBSETUPSCRIPT : Completed")
                        Case "UNINSTALLAPACHE2"
                            pLog.WriteToLog("Step (" & i + 1 & ") : UNINSTALLAPACHE2 : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("23848d82-303d-4a2b-9a90-0d3887289009"))
                            objSetup.UninstallApache2()

                            pLog.WriteToLog("Step (" & i + 1 & ") : UNINSTALLAPACHE2 : Completed")
                        Case "UNINSTALLMYSQL"
                            pLog.WriteToLog("Step (" & i + 1 & ") : UNINSTALLMYSQL : Started [" & xNodeList.Item(i).OuterXml & "]")

                            AddStatus(clsLanguageInterface.GetListItem("6a12c9a4-faa1-43d9-9467-f9158e9fdd7f"))
                            objSetup.UninstallMySQL()

                            pLog.WriteToLog("Step (" & i + 1 & ") : UNINSTALLMYSQL : Completed")
                        Case "LOADLANGUAGE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : LOADLANGUAGE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' LOADLANGUAGE first extracts files through the same Unzip handler as
                            ' an UNZIP step. It then hands the same node, along with the current
                            ' language and country IDs, to a new UpdateLanguageEngine.
                            objSteps.Unzip(xNodeList.Item(i))
                            Dim objUL As New UpdateLanguageEngine()
                            objUL.SetupEngine(xNodeList.Item(i), clsLanguageInterface.CurrentLanguageID, clsLanguageInterface.CurrentCountryID)

                            pLog.WriteToLog("Step (" & i + 1 & ") : LOADLANGUAGE : Completed")

                            'do the deal with files / directories
                        Case "MESSAGE2"
                            pLog.WriteToLog("Step (" & i + 1 & ") : MESSAGE2 : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' MESSAGE2 writes the text to the status area through AddStatus, while
                            ' MESSAGE passes it to the Steps object.
                            AddStatus(UpdateLanguageEngine.GetListItem(xNodeList.Item(i).Attributes("termID").InnerXml))

                            pLog.WriteToLog("Step (" & i + 1 & ") : MESSAGE2 : Completed")
                        Case "CREATEFOLDER"
                            pLog.WriteToLog("Step (" & i + 1 & ") : CREATEFOLDER : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.CreateFolder(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : CREATEFOLDER : Completed")
                        Case "DELETEFOLDER"
                            pLog.WriteToLog("Step (" & i + 1 & ") : DELETEFOLDER : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.DeleteFolder(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : DELETEFOLDER : Completed")
                        Case "PROCESSDIRECTORY"
                            pLog.WriteToLog("Step (" & i + 1 & ") : PROCESSDIRECTORY : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' The path attribute goes through the instance's RewritePath, and the
                            ' result is passed to ProcessDirectory, which is called on the Steps
                            ' type rather than on objSteps.
                            Steps.ProcessDirectory(objSteps.RewritePath(xNodeList.Item(i).Attributes("path").InnerXml))

                            pLog.WriteToLog("Step (" & i + 1 & ") : PROCESSDIRECTORY : Completed")
                        Case "ZIP"
                            pLog.WriteToLog("Step (" & i + 1 & ") : ZIP : Started [" & xNodeList.Item(i).OuterXml & "]")

                            ' ZIP passes both the step node and its localized termID text to the
                            ' Steps object.
                            objSteps.Zip(xNodeList.Item(i), UpdateLanguageEngine.GetListItem(xNodeList.Item(i).Attributes("termID").InnerXml))

                            pLog.WriteToLog("Step (" & i + 1 & ") : ZIP : Completed")
                        Case "DELETEFILE"
                            pLog.WriteToLog("Step (" & i + 1 & ") : DELETEFILE : Started [" & xNodeList.Item(i).OuterXml & "]")

                            objSteps.DeleteFile(xNodeList.Item(i))

                            pLog.WriteToLog("Step (" & i + 1 & ") : DELETEFILE : Completed")
                        Case Else
                            'unhandled step!
                            AddStatus(clsLanguageInterface.GetListItem("5d9fbaa3-f446-4a28-bb52-bcd6df59a0be") & " " & xNodeList.Item(i).Attributes("type").InnerXml)
                            ' An unknown type posts a status line and then throws, so it is
                            ' counted and prompted for exactly like a step that failed while
                            ' running.
                            Throw New ApplicationException("Unhandled Step: " & xNodeList.Item(i).Attributes("type").InnerXml)
                    End Select
                Catch ex As Exception
                    ' Any step exception is counted and logged with its full text, and the user is
                    ' asked whether to go on. No ends the loop; Yes moves to the next step and
                    ' still updates progress for this one.
                    iFailures = iFailures + 1
                    pLog.WriteToLog("Exception: " & ex.ToString)
                    If MsgBox(clsLanguageInterface.GetListItem("61985e2e-d7a6-45af-a5af-b81386935743"), MsgBoxStyle.YesNo, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460")) = MsgBoxResult.No Then
                        Exit For
                    End If
                End Try

                'Update Progress
                globals.mainForm.pnlStatus.Text = ""
                ' Progress is set after every step that did not leave the loop through Exit For.
                ' For example, after step 3 of 10 the value is 3.
                globals.mainForm.pnlProgress.Value = i + 1
                globals.mainForm.Focus()

                ' The halt flag is read only here, between steps, so a step already running always
                ' finishes first.
                If bHaltUpdates = True Then
                    Exit For
                End If
            Next

            ' A halted run reports no summary. Otherwise the failure count picks the message. For
            ' example, 10 steps with 2 failures continued past log "Update Completed with Errors:
            ' 2".
            If bHaltUpdates = False Then
                If iFailures > 0 Then
                    AddStatus(clsLanguageInterface.GetListItem("09dcb29c-a230-4ef9-ab1c-232051ddbbe2"))
                    pLog.WriteToLog("Update Completed with Errors: " & iFailures)
                Else
                    AddStatus(clsLanguageInterface.GetListItem("594d1705-f4c0-4975-9898-39144f8bc1cb"))
                    pLog.WriteToLog("Update Completed with no Errors")
                End If
            End If

            ' Pauses three seconds so the final status stays on screen before UpdateExitAction
            ' hides and clears it.
            Threading.Thread.Sleep(3000)

            globals.mainForm.txtFileName.Text = ""

            UpdateExitAction()

            globals.mainForm.pnlStatus.Text = ""
            ' Progress is reset to zero only after the status is cleared, ready for the next
            ' package.
            globals.mainForm.pnlProgress.Value = 0

        Catch ex As Exception

        End Try

    End Sub


    Public Sub UpdateExitAction()
        ' Shared clean-up after a run: it restores the arrow cursor, even if a WAITCURSOR step was
        ' never paired with REGULARCURSOR, and then hides and clears the status list.
        Cursor.Current = Cursors.Arrow

        HideStatus()
        ClearStatus()
    End Sub

    ' Display the status as it's being unzipped
    Private Sub objSteps_ZipPercentage(ByVal FileName As String, ByVal PercentComplete As Integer) Handles objSteps.ZipPercentage
        ' The label shows the file name and percent, for example "Unzipping: data.bin 40%".
        ' DoEvents lets the form repaint while the unzip keeps running on the same call chain.
        globals.mainForm.pnlStatus.Text = "Unzipping: " & FileName & " " & PercentComplete & "%"
        Application.DoEvents()
    End Sub

End Module
