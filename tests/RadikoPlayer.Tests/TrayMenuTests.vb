''' <summary>
''' The tray pop-ups fNotify1 (station names), fNotify2 (logos) and fNotify3 (names and logos), as
''' a right click on the tray icon opens them with fMain as owner.
''' </summary>
Public Class TrayMenuTests

    ''' <summary>
    ''' Each row gives the starting mode, the context-menu text that switches modes, and the mode it
    ''' leads to, so the rows cycle 1→2→3→1.
    ''' </summary>
    <Theory>
    <InlineData(1, "ロゴを表示", 2)>
    <InlineData(2, "局名とロゴを表示", 3)>
    <InlineData(3, "局名を表示", 1)>
    Public Sub PopUpListsStationsAndCommandsPlaysTheClickedStationSwitchesTheModeAndOpensTheWindow(mode As Integer, switch As String, newMode As Integer)
        Using app As New App("NotifyMode=" & mode)
            app.Tray(MouseButtons.Right)
            ' The pop-up is found among the open forms by its name, fNotify followed by the mode.
            Dim menu As Form = app.Run(Function() Application.OpenForms("fNotify" & mode))
            Dim tiles As Control() = app.Run(Function() CType(App.Get(menu, "FlowLayoutPanel1"), Control).Controls.Cast(Of Control).ToArray())
            ' Station tiles and command tiles are told apart by their type names,
            ' ucNotify{mode}Station and ucNotify{mode}Item.
            Dim stations = tiles.Where(Function(c) c.GetType().Name = "ucNotify" & mode & "Station").ToArray()
            ' CObj makes the Station read late-bound, so one line works for each mode's tile type.
            Assert.Equal(MainWindowTests.Tokyo, stations.Select(Function(c) CObj(c).Station))
            If mode = 1 Then
                ' Only in mode 1 must each tile's Title equal the station's "name" in
                ' station_list, in the same order.
                Assert.Equal(app.Run(Function() app.Main.station_list.Cast(Of Hashtable).Select(Function(h) h("name")).ToArray()), stations.Select(Function(c) CObj(c).Title))
            End If
            Assert.Equal({"一時停止", "RadikoPlayer を開く", "終了"}, tiles.Where(Function(c) c.GetType().Name = "ucNotify" & mode & "Item").Select(Function(c) CObj(c).Title))
            ' The second tile is QRR in Tokyo's order.
            app.Run(Sub() App.Call(stations(1), "OnClick", EventArgs.Empty))
            Assert.Equal("QRR", app.Run(Function() app.Main.Station))

            ' A fresh right click opens the pop-up again so that its context menu can be used.
            app.Tray(MouseButtons.Right)
            menu = app.Run(Function() Application.OpenForms("fNotify" & mode))
            Dim strip As ContextMenuStrip = app.Run(Function() App.Get(menu, "ContextMenuStrip1"))
            app.Run(Sub() App.Call(menu, "ContextMenuStrip1_ItemClicked", strip, New ToolStripItemClickedEventArgs(strip.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = switch))))
            ' The switch changes NotifyMode and opens the pop-up of the new mode.
            Assert.Equal(newMode, mMain.NotifyMode)
            Assert.NotNull(app.Run(Function() Application.OpenForms("fNotify" & newMode)))

            ' "RadikoPlayer を開く" brings back the window hidden in the tray.
            app.Run(Sub() Application.OpenForms("fNotify" & newMode).Close())
            app.Tray(MouseButtons.Left)
            ' The window is hidden first with a left click, so the open command has a hidden
            ' window to bring back.
            Assert.True(App.WaitFor(Function() app.Run(Function() Not app.Main.Visible), 5000))
            app.Tray(MouseButtons.Right)
            menu = app.Run(Function() Application.OpenForms("fNotify" & newMode))
            ' The open command's tile is found by its Name.
            Dim open = app.Run(Function() CType(App.Get(menu, "FlowLayoutPanel1"), Control).Controls.Cast(Of Control).First(Function(c) c.Name = "開く"))
            app.Run(Sub() App.Call(open, "OnClick", EventArgs.Empty))
            Assert.True(App.WaitFor(Function() app.Run(Function() app.Main.WindowState = FormWindowState.Normal And app.Main.Visible), 5000))
        End Using
    End Sub

    <Fact>
    Public Sub PopUpLiesInsideTheWorkingAreaAboveTheTaskbar()
        Using app As New App()
            Dim screen = app.Run(Function() Windows.Forms.Screen.PrimaryScreen.Bounds)
            ' The working area must lie within the screen and end above its bottom edge, which
            ' leaves room for the taskbar.
            Dim area = app.Run(Function() GetWorkingArea())
            Assert.True(screen.Contains(area))
            Assert.True(area.Bottom < screen.Bottom)
            ' The tray icon sits in the bottom right corner of the screen.
            Dim bounds = app.Run(Function()
                                     ' The cursor is placed 10 px in from the bottom-right corner,
                                     ' where the tray icon sits; the pop-up shown from there must
                                     ' still fit inside the working area.
                                     Dim menu As New fNotify2 With {.CursorPos = New Point(screen.Right - 10, screen.Bottom - 10)}
                                     menu.Show(app.Main)
                                     Return menu.Bounds
                                 End Function)
            Assert.True(area.Contains(bounds), bounds.ToString() & " lies outside " & area.ToString())
        End Using
    End Sub

End Class
