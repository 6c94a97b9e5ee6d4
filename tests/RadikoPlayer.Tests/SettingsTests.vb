''' <summary>
''' The settings file through mMain's GetIni and PutIni, on the kernel32 stand-in off Windows.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub ValueIsReadBackReplacedAndMissingKeysGiveTheDefault()
        ' Joined with a backslash, as cMain joins the settings path.
        Dim ini = App.Data & "\test.ini"
        ' The file is deleted so that the first read finds no file and returns the default.
        File.Delete(Path.Combine(App.Data, "test.ini"))
        Assert.Equal("none", GetIni("Settings", "Key", "none", ini))
        Assert.True(PutIni("Settings", "Key", "1", ini))
        Assert.True(PutIni("Settings", "Other", "x", ini))
        ' Writing Key again replaces 1 with 22 and leaves Other as it is.
        Assert.True(PutIni("Settings", "Key", "22", ini))
        ' A missing key and a key that exists only in another section both give the default.
        Assert.Equal({"22", "x", "none", "none"}, {GetIni("Settings", "Key", "none", ini), GetIni("Settings", "Other", "none", ini),
                                                   GetIni("Settings", "Missing", "none", ini), GetIni("Other", "Key", "none", ini)})
    End Sub

    <Fact>
    Public Sub SettingsWrittenAtCloseAreReadAtTheNextStart()
        Using app As New App("NotifyMode=2")
            app.Run(Sub()
                        mMain.NotifyMode = 3
                        mMain.AutoStation = True
                        app.Main.Station = "LFR"
                    End Sub)
        End Using
        ' The module's fields are cleared between the runs, so the values checked below can only
        ' come from the file.
        mMain.NotifyMode = 0
        mMain.AutoStation = False
        mMain.AutoStationId = ""
        ' Nothing keeps the settings file as the first run left it when it closed.
        Using app As New App(Nothing)
            ' The station playing at close, LFR, was stored as AutoStationId.
            Assert.Equal({3, True, "LFR"}, {mMain.NotifyMode, mMain.AutoStation, mMain.AutoStationId})
        End Using
    End Sub

    <Fact>
    Public Sub QuittingThroughTheStationMenuWritesTheStationPlayingAsStartUpStation()
        Using app As New App("AutoStationId=TBS")
            Dim menu = app.Main.msiChoiceStation
            Dim choose = Sub(item As ToolStripItem) App.Call(app.Main, "msiChoiceStation_DropDownItemClicked", menu, New ToolStripItemClickedEventArgs(item))
            ' LFR is chosen through the station menu's handler on the UI thread.
            app.Run(Sub() choose(menu.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Tag = "LFR")))
            ' Quitting through the menu's exit item goes through Quit, which waits until
            ' cMain.Main has returned and sets ended.
            app.Quit(Sub() choose(menu.DropDownItems("msi終了")))
        End Using
        ' The file is read after the Using block; Dispose did nothing there because ended was
        ' already set.
        Assert.Equal("LFR", GetIni("Settings", "AutoStationId", "", App.IniPath))
    End Sub

End Class
