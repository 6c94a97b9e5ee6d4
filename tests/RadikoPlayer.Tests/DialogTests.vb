''' <summary>
''' The dialogs that fMain opens: the login check, and the options with auto start and logout.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub LoginCheckOnAPageWithoutLoginLinksClosesWithinItsBoundAndLeavesLoginStateFalse()
        Using app As New App()
            ' The stopwatch starts before the dialog is queued, and nothing in the test closes it,
            ' so the time measured runs until fLoginCheck ends its own ShowDialog.
            Dim sw = Stopwatch.StartNew()
            ' As msiChoiceArea_DropDownItemClicked shows it.
            Dim closed = app.Later(Sub()
                                       Dim check As New fLoginCheck
                                       check.ShowDialog(app.Main)
                                       check.Dispose()
                                   End Sub)
            Assert.True(App.WaitFor(closed, 15000))
            ' The bound is two-sided: a close before 10 s or after 13 s fails here. WaitFor's
            ' 15000 ms is wider, so a close at 14 s still reaches this line and is reported as out
            ' of range rather than as a timeout.
            Assert.InRange(sw.ElapsedMilliseconds, 10000, 13000)
            ' The page had no login links, so the flag on fMain must still be False once the
            ' dialog is gone.
            Assert.False(app.Run(Function() app.Main.login_state))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOkKeepsTheChoicesAndWritesTheStartUpScriptThatWaitsTheDelay()
        Using app As New App()
            ' Later is needed because the menu click opens fOption modally, and Run's Invoke would
            ' not return until the dialog closed; closed turns true once the click handler has
            ' returned.
            Dim closed = app.Later(Sub() app.Main.msiOption.PerformClick())
            Assert.True(App.WaitFor(Function() app.Find(Of fOption)() IsNot Nothing))
            Dim options = app.Find(Of fOption)()
            ' Nothing has logged in on this fresh start, so the logout button must be disabled.
            Assert.False(app.Run(Function() options.LogoutButton.Enabled))
            app.Run(Sub()
                        options.CheckBox1.Checked = True
                        options.CheckBox2.Checked = True
                        options.NumericUpDown1.Value = 15
                        options.OKButton.PerformClick()
                    End Sub)
            Assert.True(App.WaitFor(closed))
            ' mMain is read from the test thread only after closed is true, when the UI thread has
            ' finished the OK handler that stores these values.
            Assert.Equal({True, True, 15}, {mMain.AutoStation, mMain.AutoStart, mMain.AutoStartDelay})
            ' The Startup folder, as fOption names it.
            Dim script = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\RadikoPlayer.vbs"
            ' The delay of 15 from the NumericUpDown appears as 15000 in the script's first line,
            ' so the value is written multiplied by 1000.
            Assert.Equal("WScript.Sleep 15000", File.ReadAllLines(script)(0))
            ' The script is deleted so that it does not stay in the real Startup folder after the
            ' test.
            File.Delete(script)
        End Using
    End Sub

    <Fact>
    Public Sub LogoutClosesTheLogoutPageByItselfAndBringsBackTheHomeAreaWithNoStation()
        ' The settings line makes the program start in the kanto region, which gives six buttons
        ' instead of Tokyo's seven.
        Using app As New App("RegionId=kanto")
            Assert.Equal({"TBS", "QRR", "LFR", "YFM", "JOAK-FM", "RN2"}, app.Buttons())
            app.Run(Sub() app.Main.Station = "TBS")
            Dim closed = app.Later(Sub() app.Main.msiOption.PerformClick())
            Assert.True(App.WaitFor(Function() app.Find(Of fOption)() IsNot Nothing))
            Dim options = app.Find(Of fOption)()
            Dim cache = Path.Combine(App.Data, "RadikoPlayer", "WebView2Cache")
            ' The cache folder is removed while the options dialog is open, so if it exists again
            ' later, the logout page's browser must have created it.
            Directory.Delete(cache, True)
            ' The click is queued with Later because it runs inside the options dialog's modal
            ' loop and does not return until the logout step is done.
            app.Later(Sub() options.LogoutButton.PerformClick())
            ' fLogout closes when the site sends the logout page back to https://radiko.jp/.
            Assert.True(App.WaitFor(closed, 15000))
            ' Its browser has the data of the cache folder, where the session is kept.
            Assert.True(Directory.Exists(cache), "the logout page was not opened with the cache folder")
            ' After logout the home area comes back with the Tokyo list, and both the current
            ' station and the stored RegionId are empty.
            Assert.Equal(MainWindowTests.Tokyo, app.Buttons())
            Assert.Equal({"", ""}, {app.Run(Function() app.Main.Station), mMain.RegionId})
        End Using
    End Sub

End Class
