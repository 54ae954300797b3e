Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

<Assembly: TestProcess>

''' <summary>
''' What the whole test process shares, set before its first test, whichever test comes first.
''' Saved settings: Mono keeps them in one user.config under ~/.local/share for every test run of the machine, so a
''' run read what earlier runs saved, and runs at the same time read each other's half-written file (Save and Reload
''' threw, and the program's handlers stopped half-way): each test process gets a folder of its own.
''' WinForms: Mono ties two things to the first thread that makes a control: every post of
''' WindowsFormsSynchronizationContext goes to that thread, and Application.ExitThread outside a message loop (the
''' program's start when the disclaimer is declined) sends its quit there, ending that thread's next modal loop. That
''' thread is made here and parked, so neither lands on a test's thread: UI whose workers report back runs on its own
''' thread through ProgramEnv.Run.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Friend NotInheritable Class TestProcessAttribute
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Private Shared ReadOnly Prepared As New Lazy(Of Boolean)(
        Function()
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "scdpd-" & Guid.NewGuid().ToString("N")))
            Dim made As New ManualResetEventSlim()
            Dim home As New Thread(
                Sub()
                    Try
                        Using New Control()
                        End Using
                    Catch ex As Exception   ' no display: the tests that need one fail by themselves, the others run
                    End Try
                    made.Set()
                    Thread.Sleep(Timeout.Infinite)
                End Sub) With {.IsBackground = True}
            home.SetApartmentState(ApartmentState.STA)
            home.Start()
            made.Wait()
            Return True
        End Function)

    Public Overrides Sub Before(methodUnderTest As MethodInfo)
        Dim unused As Boolean = Prepared.Value
    End Sub
End Class

''' <summary>
''' The program's surroundings for a form test: a temp folder with a copy of the shipped database
''' (|DataDirectory|), readme.txt and TcLogManagerConfig.xml, made the current folder, and the user
''' settings back at their defaults. Dispose puts the current folder back.
''' </summary>
Friend NotInheritable Class ProgramEnv
    Implements IDisposable

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "scdpd-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _oldFolder As String = Environment.CurrentDirectory

    Friend Sub New()
        Dim shipped As String = AppDomain.CurrentDomain.BaseDirectory   ' the build copies the program's files here
        Directory.CreateDirectory(Path.Combine(Folder, "Data"))
        For Each name As String In {Path.Combine("Data", "DB_KEIKAKUTEIDEN.sdf"), "readme.txt", "TcLogManagerConfig.xml"}
            File.Copy(Path.Combine(shipped, name), Path.Combine(Folder, name))
        Next
        AppDomain.CurrentDomain.SetData("DataDirectory", Folder)
        Environment.CurrentDirectory = Folder
        ' Every setting back to its default (Mono's Reset keeps what an earlier test saved to user.config).
        For Each setting As System.Configuration.SettingsProperty In scdpd.My.MySettings.Default.Properties
            scdpd.My.MySettings.Default(setting.Name) = System.ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
        Next
    End Sub

    ''' <summary>
    ''' Runs work on a new UI thread (the program's workers report back to it) while a timer hands each
    ''' modal dialog that opens to answer, which must close it unless it closes by itself. An assertion failing
    ''' in either fails the test. The thread's forms are closed when the work ends.
    ''' </summary>
    Friend Shared Sub Run(answer As Action(Of Form), work As Action)
        Dim failure As Exception = Nothing
        Dim body As ThreadStart =
            Sub()
                Using poster As New Control(), answering As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                    poster.CreateControl()
                    WindowsFormsSynchronizationContext.AutoInstall = False   ' keeps PostTo when a dialog's loop starts
                    SynchronizationContext.SetSynchronizationContext(New PostTo(poster))
                    ' An answer runs from the message loop, not inside the tick: Mono fires no tick while one runs, so a
                    ' dialog opened under an answer (the program's message, a worker's report) is answered too.
                    Dim pending As New HashSet(Of Form)
                    AddHandler answering.Tick,
                        Sub()
                            For Each dialog As Form In OwnForms()
                                If dialog.Modal AndAlso pending.Add(dialog) Then poster.BeginInvoke(New Action(
                                    Sub()
                                        Try
                                            If dialog.Modal AndAlso OwnForms().Contains(dialog) Then answer(dialog)
                                        Catch ex As Exception
                                            failure = If(failure, ex)
                                            dialog.Close()
                                        Finally
                                            pending.Remove(dialog)
                                        End Try
                                    End Sub))
                            Next
                        End Sub
                    For Each part As Action In {work, AddressOf CloseAll}
                        Try
                            part()
                        Catch ex As Exception
                            failure = If(failure, ex)
                        End Try
                    Next
                    WindowsFormsSynchronizationContext.AutoInstall = True   ' for the tests that follow
                End Using
            End Sub
        Dim ui As New Thread(body) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        If Not ui.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("the UI thread still runs (a dialog left open?)")
        If failure IsNot Nothing Then Throw New Exception("on the UI thread", failure)
    End Sub

    ''' <summary>The forms made on this thread (Mono's Application.OpenForms holds every thread's).</summary>
    Private Shared Function OwnForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form).Where(Function(f) Not f.InvokeRequired).ToList()
    End Function

    ''' <summary>
    ''' Closes what the work left open, which would stay in Application.OpenForms for the tests that follow: a
    ''' notice whose 2-second timer never ticks once the thread is gone, the main window (and its tray icon) of a
    ''' test that failed before Quit, whose supervisor is stopped as Quit does.
    ''' </summary>
    Private Shared Sub CloseAll()
        For Each f As Form In OwnForms()
            Dim main As scdpd.Form1 = TryCast(f, scdpd.Form1)
            If main IsNot Nothing AndAlso main.bwtAudit.IsBusy Then main.bwtAudit.CancelAsync()
            f.Dispose()
        Next
    End Sub

    ''' <summary>Posts the workers' reports to this UI thread (Mono's WinForms context posts to the process's first one).</summary>
    Private NotInheritable Class PostTo
        Inherits SynchronizationContext
        Private ReadOnly _poster As Control

        Friend Sub New(poster As Control)
            _poster = poster
        End Sub

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            _poster.BeginInvoke(d, state)
        End Sub
    End Class

    ''' <summary>The program's start: its main window as My.MyApplication makes it (My.Forms.Form1), shown, so Form1_Load runs.</summary>
    Friend Shared Function StartMain() As scdpd.Form1
        Dim main As scdpd.Form1 = scdpd.My.MyProject.Forms.Form1
        main.Show()
        Return main
    End Function

    ''' <summary>An answer for Run: はい to the disclaimer, and every other dialog (the program's messages) closed.</summary>
    Friend Shared Sub Accept(dialog As Form)
        If TypeOf dialog Is scdpd.DL_Readme Then CType(dialog, scdpd.DL_Readme).OK_Button.PerformClick() Else dialog.Close()
    End Sub

    ''' <summary>Ends the program through the tray's 終了 after stopping its workers (cancelling bwtAudit stops the others).</summary>
    Friend Shared Sub Quit(main As scdpd.Form1)
        main.bwtAudit.CancelAsync()
        Do While main.bwtAudit.IsBusy
            Application.DoEvents()   ' the reports the workers have sent run here
            Thread.Sleep(20)
        Loop
        main.tsmClose.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _oldFolder
    End Sub
End Class
