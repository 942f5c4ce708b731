Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports ClipBoardTranslator.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers. The program's forms live on one UI thread, as in the program (My.Forms keeps
''' its default instances per thread); each test hands its work to that thread.
''' </summary>
Module UI
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = Start()

    Private Function Start() As Thread
        ' The service settings point at the stand-in that tests/run started. The settings are
        ' marked as carried over, since reloading them would drop these.
        Dim stub As String = Environment.GetEnvironmentVariable("STUB_URL")
        Settings.S_UpGrade = False
        Settings("S_TokenURL") = stub & "/v2/OAuth2-13"
        Settings("S_TranslatorURL") = stub
        Settings("S_VersionURL") = stub & "/clipboardtranslator/version.txt"
        Dim t As New Thread(Sub()
                                For Each a As Action In Work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ' End the program while X is still there; its tray icon would otherwise be finalized later.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() OnUI(AddressOf Restart)
        Return t
    End Function

    Sub OnUI(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>The main form, started as the program starts it when it is not running.</summary>
    Function Program() As F_Main
        Dim f As F_Main = MyProject.Forms.F_Main
        If Not f.IsHandleCreated Then
            f.Show()
            Pump(300)
        End If
        Return f
    End Function

    ''' <summary>Ends the running main form without its Exit, so that the next Program() starts anew.</summary>
    Sub Restart()
        For Each f As F_Main In Application.OpenForms.OfType(Of F_Main)().ToList()
            f.TaskMenu.Visible = False
            f.Dispose()
        Next
    End Sub

    Sub Pump(ByVal ms As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > until Then Return False
            Pump(20)
        Loop
        Return True
    End Function

    ''' <summary>Sets the X clipboard from another X program, as a user's copy does.</summary>
    Sub Copy(ByVal text As String)
        Dim info As New ProcessStartInfo("xsel", "--clipboard --input") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using xsel As Process = Process.Start(info)
            Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
            xsel.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
            xsel.StandardInput.Close()
            xsel.WaitForExit()
        End Using
    End Sub

    ''' <summary>Copies text twice, 200 ms apart, after a quiet spell; returns the balloon shown (or "").</summary>
    Function CopyTwice(ByVal text As String) As String
        Program()
        For Each b As Form In Balloons()
            b.Close()
        Next
        Pump(700)
        Copy(text)
        Pump(200)
        Copy(text)
        Pump(800)
        Return String.Join("|", Balloons().Select(Function(b) b.Text))
    End Function

    Function Balloons() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "BalloonWindow").ToList()
    End Function

    ''' <summary>Runs body, which opens a modal dialog; answers it with result and returns what it
    ''' said (a message box's text, else the dialog's caption).</summary>
    Function Answer(ByVal body As Action, Optional ByVal result As DialogResult = DialogResult.OK) As String
        Dim said As String = Nothing
        Dim t As New Windows.Forms.Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                               If d Is Nothing Then Exit Sub
                               t.Stop()
                               Dim text As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                               said = If(text Is Nothing, d.Text, CStr(text.GetValue(d)))
                               d.DialogResult = result
                           End Sub
        t.Start()
        body()
        t.Dispose()
        Return said
    End Function

    ''' <summary>Calls a private handler of the program, as its event would.</summary>
    Sub Raise(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, e})
    End Sub
End Module
