''' <summary>
''' The main window as cMain.Main shows it, against the site stand-in's data: Tokyo (JP13) with
''' TBS, QRR, LFR, JOAK, JOAB, JOAK-FM and RN2, which is off the air.
''' </summary>
Public Class MainWindowTests

    Private Shared ReadOnly Tokyo As String() = {"TBS", "QRR", "LFR", "JOAK", "JOAB", "JOAK-FM", "RN2"}

    <Fact>
    Public Sub HelpMenuOpensTheAboutBoxWithProductNameAndVersion()
        Using app As New App()
            app.Later(Sub() App.Call(app.Main, "msiHelp_DropDownItemClicked", app.Main.msiHelp, New ToolStripItemClickedEventArgs(app.Main.msiバージョン情報)))
            Assert.True(App.WaitFor(Function() app.Find(Of fAboutBox)() IsNot Nothing))
            Dim box = app.Find(Of fAboutBox)()
            Assert.Equal({"RadikoPlayer", "Version 1.00"}, app.Run(Function() {box.LabelProductName.Text, box.LabelVersion.Text}))
            app.Run(Sub() box.Close())
        End Using
    End Sub

    <Fact>
    Public Sub ClickingAStationButtonPlaysItAndOnlyThatButtonIsOnAir()
        Using app As New App()
            Dim buttons = app.Run(Function() app.Main.FlowLayoutPanel1.Controls.OfType(Of ucMainStationButton)().ToArray())
            Assert.Equal(Tokyo, buttons.Select(Function(b) b.Station))
            app.Run(Sub() App.Call(buttons(2), "OnClick", EventArgs.Empty))
            Assert.Equal("LFR", app.Run(Function() app.Main.Station))
            Assert.Equal({False, False, True, False, False, False, False}, app.Run(Function() buttons.Select(Function(b) b.NowOnAir).ToArray()))
        End Using
    End Sub

End Class
