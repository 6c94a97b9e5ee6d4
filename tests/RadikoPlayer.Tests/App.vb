
' The program keeps its state in module mMain, so one test runs at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the radiko.jp site stand-in once, with the program's requests redirected to it, and
''' the program itself through cMain.Main, as a user starts it, on one STA thread for the whole
''' run (Mono's WindowsFormsSynchronizationContext stays with the first UI thread). Test code
''' reaches the window through Run, which runs on that thread.
''' </summary>
Friend Class App
    Implements IDisposable

    Public Shared ReadOnly Site As New RadikoSite.Site
    Public Shared ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "RadikoPlayerTests")
    Public Shared ReadOnly IniPath As String = Path.Combine(Data, "RadikoPlayer", "RadikoPlayer.ini")
    Private Shared ReadOnly Starts As New Concurrent.BlockingCollection(Of ManualResetEventSlim)
    Public Main As fMain
    Private ReadOnly ended As New ManualResetEventSlim

    Shared Sub New()
        ' The settings go to a folder of the tests' own, not to the user's.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Data)
        Directory.CreateDirectory(Path.GetDirectoryName(IniPath))
        Site.Start()
        RadikoSite.Site.Redirect(Site.Port)
        Dim ui As New Thread(Sub()
                                 ' The program's command line is empty, as when a user starts it, not
                                 ' the test host's. My.Application is one per thread.
                                 Dim my = GetType(fMain).Assembly.GetType("RadikoPlayer.My.MyProject").GetProperty("Application", Any Or Reflection.BindingFlags.Static).GetValue(Nothing)
                                 my.GetType().GetProperty("InternalCommandLine", Any).SetValue(my, New ObjectModel.ReadOnlyCollection(Of String)({}))
                                 For Each done In Starts.GetConsumingEnumerable()
                                     cMain.Main()
                                     done.Set()
                                 Next
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
    End Sub

    ''' <summary>Starts the program with these lines in its settings file, or with the file as it is.</summary>
    Public Sub New(ParamArray settings As String())
        If settings IsNot Nothing Then File.WriteAllLines(IniPath, {"[Settings]"}.Concat(settings))
        ' The last run's named mutex goes with its handle, else Main takes this for a second copy.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Starts.Add(ended)
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of fMain).Any(Function(f) f.IsHandleCreated And Not f.IsDisposed)), "the main window did not open")
        Main = Application.OpenForms.OfType(Of fMain).First(Function(f) f.IsHandleCreated And Not f.IsDisposed)
        ' The clock is set by Timer1 once fMain_Load has run.
        Assert.True(WaitFor(Function() Run(Function() Main.Label2.Text) <> "00月00日(日) 00:00"), "the main window was not loaded")
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Return Main.Invoke(f)
    End Function

    Public Sub Run(a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Opens a form on the UI thread without waiting for it, as a modal dialog blocks.</summary>
    Public Function Later(a As Action) As Func(Of Boolean)
        Dim done As Boolean
        Main.BeginInvoke(Sub()
                             a()
                             done = True
                         End Sub)
        Return Function() done
    End Function

    Public Function Find(Of T As Form)() As T
        Return Run(Function() Application.OpenForms.OfType(Of T).FirstOrDefault())
    End Function

    Public Shared Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 20000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until cond()
            If sw.ElapsedMilliseconds > ms Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    Private Const Any As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    ''' <summary>Calls a private member of the program, as a click, a key or a timer would.</summary>
    Public Shared Function [Call](target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, Any).Invoke(target, args)
    End Function

    ''' <summary>Reads a private control or field of the program.</summary>
    Public Shared Function [Get](target As Object, name As String) As Object
        Dim p = target.GetType().GetProperty(name, Any)
        Return If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, Any).GetValue(target))
    End Function

    ''' <summary>A click on the tray icon.</summary>
    Public Sub Tray(button As MouseButtons)
        Run(Sub() [Call](Main, "NotifyIcon1_MouseClick", Main.NotifyIcon1, New MouseEventArgs(button, 1, 0, 0, 0)))
    End Sub

    ''' <summary>The stations of the buttons in the main window.</summary>
    Public Function Buttons() As String()
        Return Run(Function() Main.FlowLayoutPanel1.Controls.OfType(Of ucMainStationButton)().Select(Function(b) b.Station).ToArray())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Mono leaves the pop-ups open when their owner closes, as Windows does not.
        Quit(Sub()
                 Array.ForEach(Main.OwnedForms, Sub(f) f.Close())
                 Main.Close()
             End Sub)
    End Sub

    ''' <summary>Ends the program with these steps on the UI thread, unless it has ended already.</summary>
    Public Sub Quit(steps As Action)
        If ended.IsSet Then Return
        ' Under Mono, DoEvents takes the quit message of a window closed while Timer4 polls the
        ' page, and the program would not end: the window is closed once Timer4 is done.
        Assert.True(WaitFor(Function() Run(Function() Not Main.Timer4.Enabled And Not New StackTrace().ToString().Contains("Timer4_Tick"))))
        Later(steps)
        Assert.True(ended.Wait(10000), "the program did not end")
    End Sub
End Class
