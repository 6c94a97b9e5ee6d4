''' <summary>
''' The main window as cMain.Main shows it, against the site stand-in's data: Tokyo (JP13) with
''' TBS, QRR, LFR, JOAK, JOAB, JOAK-FM and RN2, which is off the air.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' The order matters: the button list and the menu Tags are compared element by element, and
    ''' the arrow-key test depends on it, where Left from TBS wraps round to RN2, the last entry.
    ''' </summary>
    Public Shared ReadOnly Tokyo As String() = {"TBS", "QRR", "LFR", "JOAK", "JOAB", "JOAK-FM", "RN2"}

    <Fact>
    Public Sub HelpMenuOpensTheAboutBoxWithProductNameAndVersion()
        Using app As New App()
            ' The Help menu handler is called directly with the about item, and it is queued with
            ' Later because fAboutBox is shown modally.
            Dim closed = app.Later(Sub() App.Call(app.Main, "msiHelp_DropDownItemClicked", app.Main.msiHelp, New ToolStripItemClickedEventArgs(app.Main.msiバージョン情報)))
            Assert.True(App.WaitFor(Function() app.Find(Of fAboutBox)() IsNot Nothing))
            Dim box = app.Find(Of fAboutBox)()
            Assert.Equal({"RadikoPlayer", "Version 1.00"}, app.Run(Function() {box.LabelProductName.Text, box.LabelVersion.Text}))
            app.Run(Sub() box.OKButton.PerformClick())
            Assert.True(App.WaitFor(closed))
        End Using
    End Sub

    <Fact>
    Public Sub HelpMenuTitleIsShownOnTheMenuBar()
        Using app As New App()
            ' Placement Main means the item has not been moved into an overflow menu, and the
            ' bounds check makes sure it actually lies inside the visible strip.
            Assert.True(app.Run(Function() app.Main.msiHelp.Placement = ToolStripItemPlacement.Main AndAlso
                                           app.Main.MenuStrip1.ClientRectangle.Contains(app.Main.msiHelp.Bounds)))
        End Using
    End Sub

    <Fact>
    Public Sub StartShowsTheAreaItsRegionsAndOneButtonAndMenuEntryPerStation()
        Dim cache = Path.Combine(App.Data, "RadikoPlayer", "WebView2Cache")
        ' The cache folder is deleted before the start, so if it exists afterwards, this run
        ' created it.
        If Directory.Exists(cache) Then Directory.Delete(cache, True)
        Using app As New App()
            ' The browser starts with its data in the program's cache folder.
            Assert.True(App.WaitFor(Function() Directory.Exists(cache)), "the browser's data is not in the cache folder")
            Assert.Equal("TOKYO", app.Run(Function() app.Main.Label1.Text))
            Assert.Equal({"TOKYO", "北海道・東北", "関東", "近畿"}, app.Run(Function() app.Main.msiChoiceArea.DropDownItems.OfType(Of ToolStripMenuItem).Select(Function(i) i.Text).ToArray()))
            Assert.Equal(Tokyo, app.Buttons())
            ' Only items with an empty Name are counted as station entries, which leaves out named
            ' items such as msi終了; each station entry holds its id in Tag.
            Assert.Equal(Tokyo, app.Run(Function() app.Main.msiChoiceStation.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(i) i.Name = "").Select(Function(i) CStr(i.Tag)).ToArray()))
            ' A second copy, started once a collection has run, ends at once.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ' The first copy is still running, so a second cMain.Main has to return by itself;
            ' Join returning within 5000 ms shows that it did not open a window of its own.
            Dim second As New Thread(AddressOf cMain.Main) With {.IsBackground = True}
            second.Start()
            Assert.True(second.Join(5000), "a second copy runs")
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAStationButtonPlaysItAndOnlyThatButtonIsOnAir()
        Using app As New App()
            Dim buttons = app.Run(Function() app.Main.FlowLayoutPanel1.Controls.OfType(Of ucMainStationButton)().ToArray())
            ' buttons(2) is LFR in Tokyo's order, and its OnClick is called through reflection in
            ' the same way a mouse click would call it.
            app.Run(Sub() App.Call(buttons(2), "OnClick", EventArgs.Empty))
            Assert.Equal("LFR", app.Run(Function() app.Main.Station))
            ' Only the clicked button, at index 2, may report NowOnAir.
            Assert.Equal({False, False, True, False, False, False, False}, app.Run(Function() buttons.Select(Function(b) b.NowOnAir).ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAStationShowsItsLogoTheProgrammeOnAirAndTheTrayText()
        Using app As New App()
            app.Run(Sub() app.Main.Station = "TBS")
            ' The helper reads a private control's Text by name through App.Get, running on the UI
            ' thread.
            Dim label = Function(name As String) CStr(app.Run(Function() App.Get(app.Main, name).Text))
            ' The programme details come in after the station is set, so the test waits until
            ' Label11 is filled.
            Assert.True(App.WaitFor(Function() label("Label11") <> ""))
            Assert.Equal(New Size(172, 40), app.Run(Function() App.Get(app.Main, "PictureBox11").Image.Size))
            Assert.StartsWith("TBSラジオ ", label("Label11"))
            ' The expected day is the one from five hours ago, indexed from Sunday as 0. At
            ' Tuesday 03:00, for example, AddHours(-5) gives Monday, so Monday's character is
            ' expected.
            Assert.Equal("TBSラジオ " & "日月火水木金土".Chars(Now.AddHours(-5).DayOfWeek) & "曜担当", label("Label12"))
            ' The programme shown is the one on air now.
            Dim times = label("Label13").Split("-"c)
            Dim clock = Now.ToString("HH:mm")
            ' Zero-padded HH:mm strings compare correctly as text. If the start is before the end,
            ' the clock must fall between them. Otherwise the programme runs past midnight: for
            ' 23:00-01:00 at 00:30, the check clock < 01:00 makes it pass.
            Assert.True(If(times(0) < times(1), times(0) <= clock And clock < times(1), times(0) <= clock Or clock < times(1)), label("Label13"))
            ' The tray text is the station name in brackets, followed by the two labels, each on
            ' its own line.
            Assert.Equal("【TBSラジオ】" & vbNewLine & label("Label11") & vbNewLine & label("Label12"), app.Run(Function() app.Main.NotifyIcon1.Text))
        End Using
    End Sub

    <Fact>
    Public Sub PremiumRegionListsItsStationsButNhkAndTheHomeEntryBringsTheAreaBack()
        Using app As New App()
            ' The helper finds an area menu item by its Tag and calls the menu's click handler
            ' with it, on the UI thread.
            Dim choose = Sub(tag As String) app.Run(Sub() App.Call(app.Main, "msiChoiceArea_DropDownItemClicked", app.Main.msiChoiceArea,
                New ToolStripItemClickedEventArgs(app.Main.msiChoiceArea.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(i) i.Tag = tag))))
            ' login_state is set first so that a region outside the home area can be chosen. Kanto
            ' then has YFM but not JOAK or JOAB.
            app.Run(Sub() app.Main.login_state = True)
            choose("kanto")
            Assert.Equal({"TBS", "QRR", "LFR", "YFM", "JOAK-FM", "RN2"}, app.Buttons())
            Assert.Equal("関東", app.Run(Function() app.Main.Area))
            ' The item tagged "area" is the home entry, and it brings back Tokyo's list and name.
            choose("area")
            Assert.Equal(Tokyo, app.Buttons())
            Assert.Equal("TOKYO", app.Run(Function() app.Main.Area))
        End Using
    End Sub

    <Fact>
    Public Sub NewerVersionOnTheAuthorsSiteShowsTheUpdateBalloon()
        Using app As New App()
            ' The Tag "HomePageOpen" marks this balloon as the update notice, raised because the
            ' site offers 1.01 while the program is 1.00.
            Assert.Equal({"RadikoPlayer バージョンアップのお知らせ", "HomePageOpen"}, app.Run(Function() {app.Main.NotifyIcon1.BalloonTipTitle, app.Main.NotifyIcon1.Tag}))
            Assert.Contains("RadikoPlayer 1.01 がリリース", app.Run(Function() app.Main.NotifyIcon1.BalloonTipText))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheSiteAreaAndStationsFailAndTheWindowShowsTheErrorBalloon()
        ' The program's requests go to a port where nothing listens.
        Dim site = App.Site
        ' Port 0 lets the system choose a free port; the listener is stopped straight away, so
        ' nothing is listening there when the program's requests are redirected to it.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        RadikoSite.Site.Redirect(CType(closed.LocalEndpoint, Net.IPEndPoint).Port)
        closed.Stop()
        Try
            ' Both functions are called directly, with no window open, and must return False when
            ' the connection fails.
            Assert.False(GetAreaInfo("", ""))
            Assert.False(GetStation("JP13", New ArrayList))
            Using app As New App()
                Assert.Equal(ToolTipIcon.Error, app.Run(Function() app.Main.NotifyIcon1.BalloonTipIcon))
                Assert.StartsWith("放送局の情報が取得できませんでした。", app.Run(Function() app.Main.NotifyIcon1.BalloonTipText))
            End Using
        Finally
            ' The redirect is put back in Finally so that later tests reach the site even if this
            ' one fails, since App's shared constructor redirects only once.
            RadikoSite.Site.Redirect(site.Port)
        End Try
    End Sub

    <Fact>
    Public Sub OffAirStationLooksForTheScheduleAgainAtTheNextFullHour()
        Using app As New App()
            app.Run(Sub() app.Main.Station = "RN2")
            ' The failure message shows that an interval still at 1 means the schedule is being
            ' fetched over and over, so the test waits until Timer5 has been given a longer
            ' interval.
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.Timer5.Interval) > 1), "the schedule is fetched again and again")
            ' This is the number of milliseconds to the next full hour. At 14:20:30.250 it is
            ' 3600000 - (1200000 + 30000 + 250) = 2369750.
            Dim toHour = 3600000 - (Now.Minute * 60000 + Now.Second * 1000 + Now.Millisecond)
            Assert.True(app.Run(Function() app.Main.Timer5.Enabled))
            ' The range allows 5 s for time that passed since the timer was set, and 1 s the other
            ' way.
            Assert.InRange(app.Run(Function() app.Main.Timer5.Interval), toHour - 5000, toHour + 1000)
        End Using
    End Sub

    <Fact>
    Public Sub StartUpStationPlaysOnceAfterTheFirstPageHasLoaded()
        ' These lines make QRR the station that plays at start-up.
        Using app As New App("AutoStation=True", "AutoStationId=QRR")
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.Station) = "QRR"))
            app.Run(Sub() app.Main.Station = "TBS")
            ' The two-second pause gives a repeated start-up play the chance to switch back to
            ' QRR; since the station stays TBS, the start-up play ran only once.
            Thread.Sleep(2000)
            Assert.Equal("TBS", app.Run(Function() app.Main.Station))
        End Using
    End Sub

    <Fact>
    Public Sub ArrowKeysStepThroughTheStationsAndWrapAround()
        Using app As New App()
            Dim press = Function(k As Keys) app.Run(Function()
                                                          App.Call(app.Main, "ProcessDialogKey", k)
                                                          Return app.Main.Station
                                                      End Function)
            ' Right with no station gives TBS, Left from TBS wraps to RN2, Right from RN2 wraps
            ' back to TBS, and Right again gives QRR.
            Assert.Equal({"TBS", "RN2", "TBS", "QRR"}, {press(Keys.Right), press(Keys.Left), press(Keys.Right), press(Keys.Right)})
            app.Run(Sub() app.Main.Station = "")
            ' With no station, Left also starts at the first entry, not the last.
            Assert.Equal("TBS", press(Keys.Left))
        End Using
    End Sub

    <Fact>
    Public Sub SpaceUpAndDownSendThePlayerScriptsAndSpaceNeedsAStation()
        Using app As New App()
            Dim sent As New StringWriter
            Dim stderr = Console.Error
            ' The scripts sent to the player are read from Console.Error, so the test redirects it
            ' here and restores it in Finally.
            Console.SetError(sent)
            Try
                Dim press = Sub(k As Keys) app.Run(Sub() App.Call(app.Main, "ProcessDialogKey", k))
                press(Keys.Space)
                press(Keys.Up)
                press(Keys.Down)
                ' Space sends no pause script while no station is set, whereas Up and Down send
                ' volume steps of 0.1 anyway.
                Assert.DoesNotContain("getElementById('pause').click()", sent.ToString())
                Assert.Contains("vol = vol + 0.1;", sent.ToString())
                Assert.Contains("vol = vol - 0.1;", sent.ToString())
                app.Run(Sub() app.Main.Station = "TBS")
                press(Keys.Space)
                Assert.Contains("getElementById('pause').click()", sent.ToString())
            Finally
                Console.SetError(stderr)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TrayLeftClickHidesTheWindowAndASecondBringsItBack()
        Using app As New App()
            app.Tray(MouseButtons.Left)
            ' A left click must both minimize and hide the window; the test gives it 5 s.
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.WindowState = FormWindowState.Minimized And Not app.Main.Visible), 5000))
            app.Tray(MouseButtons.Left)
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.WindowState = FormWindowState.Normal And app.Main.Visible), 5000))
        End Using
    End Sub

    <Fact>
    Public Sub TrayRightClickOpensThePopUpOfTheNotifyModeAndNoneForOthers()
        Using app As New App()
            ' mMain.NotifyMode is set before each right click. Mode 0 comes last and must open no
            ' pop-up.
            For Each mode In {1, 2, 3, 0}
                mMain.NotifyMode = mode
                app.Tray(MouseButtons.Right)
                ' Like "fNotify#" matches fNotify followed by exactly one digit.
                Dim open = app.Run(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Name Like "fNotify#").ToArray())
                Assert.Equal(If(mode = 0, {}, {"fNotify" & mode}), open.Select(Function(f) f.Name))
                ' The pop-ups are closed so that the next mode starts with none open.
                app.Run(Sub() Array.ForEach(open, Sub(f) f.Close()))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClockShowsTheDateAndTime()
        Using app As New App()
            ' WaitFor allows for Timer1's delay and for a minute that changes between reading the
            ' label and formatting Now.
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.Label2.Text) = Now.ToString("MM月dd日(ddd) HH:mm")))
        End Using
    End Sub

End Class
