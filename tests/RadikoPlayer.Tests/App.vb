
' The program keeps its state in module mMain, so one test runs at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the radiko.jp site stand-in once, with the program's requests redirected to it, and
''' the program itself through cMain.Main on an STA thread of its own, as a user starts it. Test
''' code reaches the window through Run, which runs on the program's UI thread.
''' </summary>
Friend Class App
    Implements IDisposable

    Public Shared ReadOnly Site As New RadikoSite.Site
    Public Shared ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "RadikoPlayerTests")
    Public Shared ReadOnly IniPath As String = Path.Combine(Data, "RadikoPlayer", "RadikoPlayer.ini")
    Public Main As fMain
    Private ReadOnly ui As Thread

    Shared Sub New()
        ' The settings go to a folder of the tests' own, not to the user's.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Data)
        Directory.CreateDirectory(Path.GetDirectoryName(IniPath))
        Site.Start()
        RadikoSite.Site.Redirect(Site.Port)
    End Sub

    ''' <summary>Starts the program with these lines in its settings file, or with the file as it is.</summary>
    Public Sub New(ParamArray settings As String())
        If settings IsNot Nothing Then File.WriteAllLines(IniPath, {"[Settings]"}.Concat(settings))
        ' The last run's named mutex goes with its handle, else Main takes this for a second copy.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ui = New Thread(AddressOf cMain.Main)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of fMain).Any()), "the main window did not open")
        Main = Application.OpenForms.OfType(Of fMain).First()
        Assert.True(WaitFor(Function() Run(Function() Main.Visible)), "the main window was not shown")
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Return Main.Invoke(f)
    End Function

    Public Sub Run(a As Action)
        Main.Invoke(a)
    End Sub

    ''' <summary>Opens a form on the UI thread without waiting for it, as a modal dialog blocks.</summary>
    Public Sub Later(a As Action)
        Main.BeginInvoke(a)
    End Sub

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

    Public Sub Dispose() Implements IDisposable.Dispose
        Later(Sub() Main.Close())
        ui.Join(30000)
    End Sub
End Class
