Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's main window, opened once as the start opens it: the tests run from
''' &lt;base&gt;/CONFIG beside the sample bundle (tests/run.sh lays it out).
''' </summary>
Public Module App
    Private _form As CymeVio.frmMain

    Public Function MainForm() As CymeVio.frmMain
        If _form Is Nothing Then
            Dim services As String = Environment.GetEnvironmentVariable("SERVICES_DIR")
            Directory.CreateDirectory(services)
            File.WriteAllText(Path.Combine(services, "Apache2"), "Stopped")
            File.WriteAllText(Path.Combine(services, "MySQL"), "Stopped")
            _form = New CymeVio.frmMain()
            _form.Show()
        End If
        Return _form
    End Function

    Public ReadOnly Property BasePath As String
        Get
            Return Path.GetDirectoryName(Application.StartupPath)
        End Get
    End Property

    ''' <summary>
    ''' Runs the action while a watcher answers each message box that it opens with the given
    ''' button, and returns the first box's text ("" when none opened); BoxThread is the thread
    ''' that the last box runs on.
    ''' </summary>
    Public BoxThread As Thread

    Public Function AnswerBox(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Dim text As String = ""
        Dim done As Boolean = False
        Dim seen As New List(Of Form)
        Dim watcher As New Thread(Sub()
                                      Do Until done
                                          For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                              If f.GetType().Name = "MessageBoxForm" And Not seen.Contains(f) Then
                                                  seen.Add(f)
                                                  If seen.Count = 1 Then text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                                  BoxThread = CType(f.Invoke(New Func(Of Thread)(Function() Thread.CurrentThread)), Thread)
                                                  f.BeginInvoke(Sub() f.DialogResult = answer)
                                              End If
                                          Next
                                          Thread.Sleep(100)
                                      Loop
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()
        action()
        done = True
        Return text
    End Function
End Module
