' Shows a pop-up menu beside the tray cursor with the main form's area caption, one entry per
' station, play/pause, open and exit, and closes as soon as it loses focus. It must be shown with
' an fMain as owner and CursorPos set first, because Load reads both to build the list and to
' place the window. A click on an entry hands the work to the owner and then closes the menu. The
' settings icon opens a context menu that sets mMain.NotifyMode and replaces this menu with
' fNotify2 or fNotify3 at the same cursor position.
Option Explicit On

Imports System.Drawing.Imaging

Public Class fNotify1
    Private fMain As fMain
    Public CursorPos As Point
    ''' <summary>
    ''' Returns a new bitmap owned by the caller; the matrix keeps RGB and scales only alpha, so 0.6
    ''' draws each pixel at 60% of its opacity.
    ''' </summary>
    Private Function CreateTranslucentImage(ByVal img As Image, ByVal alpha As Single) As Image
        Dim bmp As New Bitmap(img.Width, img.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim cm As New ColorMatrix()
        cm.Matrix00 = 1
        cm.Matrix11 = 1
        cm.Matrix22 = 1
        cm.Matrix33 = alpha
        cm.Matrix44 = 1
        Dim ia As New ImageAttributes()
        ia.SetColorMatrix(cm)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ia)
        g.Dispose()
        ia.Dispose()
        Return bmp
    End Function
    Private Sub SetMenuChannel()
        With Me.FlowLayoutPanel1
            .Controls.Clear()
            Dim cap As New ucNotifyItemCaption
            cap.Title = Me.fMain.Area
            cap.Width = FlowLayoutPanel1.Width
            .Controls.Add(cap)
            ' 放送局リスト
            For Each hash As Hashtable In Me.fMain.station_list
                Dim station As New ucNotify1Station
                station.Station = CStr(hash("id"))
                station.Title = CStr(hash("name"))
                ' Marks the entry whose id equals the owner's current station.
                If station.Station = Me.fMain.Station Then station.Selected = True
                AddHandler station.Click, AddressOf ucNotifyStation_Click
                .Controls.Add(station)
            Next
            ' 中空のパネル
            Dim pnl1 As New Panel
            pnl1.Width = FlowLayoutPanel1.Width
            pnl1.Height = 4
            pnl1.Margin = New Padding(0)
            .Controls.Add(pnl1)
            ' 仕切り線
            Dim line As New ucNotifyItemLine
            line.Width = FlowLayoutPanel1.Width
            .Controls.Add(line)
            ' 再生停止 
            Dim item As New ucNotify1Item
            item.Name = "再生停止"
            item.Title = "一時停止"
            ' Runs asynchronously, so Selected may change after the item is already in the panel.
            setPlaying(item)
            AddHandler item.Click, AddressOf ucNotifyItem_Click
            .Controls.Add(item)
            ' 開く 
            item = New ucNotify1Item
            item.Name = "開く"
            item.Title = "RadikoPlayer を開く"
            AddHandler item.Click, AddressOf ucNotifyItem_Click
            .Controls.Add(item)
            ' 終了
            item = New ucNotify1Item
            item.Name = "終了"
            item.Title = "終了"
            AddHandler item.Click, AddressOf ucNotifyItem_Click
            .Controls.Add(item)
            ' 中空のパネル
            Dim pnl2 As New Panel
            ' Load finds this last control by name, and its bottom edge gives the height of the
            ' whole list.
            pnl2.Name = "blank"
            pnl2.Height = 2
            pnl2.Margin = New Padding(0)
            .Controls.Add(pnl2)
        End With
    End Sub

    Private Sub fNotify_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Kept hidden until Shown, which then shows and activates it so Deactivate can close it.
        Me.Visible = False
        ContextMenuStrip1.Font = New Font(ContextMenuStrip1.Font.Name, 9.0F)

        ' Sets the initial 0.6 alpha icon.
        PictureBox1_MouseLeave(Nothing, Nothing)
        ' Must come before SetMenuChannel, which reads the owner's area, station list and station.
        Me.fMain = CType(Me.Owner, fMain)
        SetMenuChannel()

        'メニュー位置を調整する。
        Dim blank As Panel = CType(Me.FlowLayoutPanel1.Controls("blank"), Panel)
        Dim w As Integer = Me.FlowLayoutPanel1.Width
        Dim h As Integer = Me.FlowLayoutPanel1.Top + blank.Top + blank.Height
        Dim rcArea As Rectangle = mMain.GetWorkingArea
        ' For example, with a panel Top of 30 and a blank panel ending at 632 on a 600 px working
        ' area, h becomes 590, the panel 560 px high and scrollable, and a scroll bar's width is
        ' added to w.
        If h > rcArea.Height - 10 Then
            w += SystemInformation.VerticalScrollBarWidth   'スクロールバーの幅を追加
            h = rcArea.Height - 10
            Me.FlowLayoutPanel1.AutoScroll = True
        End If
        Me.FlowLayoutPanel1.Size = New Size(w, h - Me.FlowLayoutPanel1.Top)
        Me.Panel1.Size = New Size(w, h)
        ' The extra 2 px keep a 1 px edge around Panel1 on each side.
        Me.ClientSize = New Size(w + 2, h + 2)
        ' Centres the menu on the cursor, then opens it below the cursor in the upper half of the
        ' primary screen and above it otherwise.
        Me.Left = CInt(Me.CursorPos.X - Me.Width / 2)
        If Me.CursorPos.Y < Screen.PrimaryScreen.Bounds.Height / 2 Then
            Me.Top = Me.CursorPos.Y + 10
        Else
            Me.Top = Me.CursorPos.Y - Me.Height - 10
        End If

        ' Pulls the window back inside the working area with a 5 px margin on whichever side it
        ' crosses.
        If Me.Left < rcArea.Left Then Me.Left = rcArea.Left + 5
        If Me.Top < rcArea.Top Then Me.Top = rcArea.Top + 5
        If Me.Left + Me.Width > rcArea.Left + rcArea.Width Then Me.Left = rcArea.Left + rcArea.Width - Me.Width - 5
        If Me.Top + Me.Height > rcArea.Top + rcArea.Height Then Me.Top = rcArea.Top + rcArea.Height - Me.Height - 5
    End Sub

    Private Sub fNotify_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Visible = True
        Me.Activate()
    End Sub

    Private Sub fNotify_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        ' Each hover state disposes the previous translucent copy before assigning a new one: 0.8
        ' on hover and release, 1 while pressed.
        Me.PictureBox1.Image?.Dispose()
        Me.PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.8)
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        Me.PictureBox1.Image?.Dispose()
        Me.PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.6)
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        Me.PictureBox1.Image?.Dispose()
        Me.PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 1)
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        Me.PictureBox1.Image?.Dispose()
        Me.PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.8)
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' In PictureBox coordinates, this puts the menu's right edge at x = 18 and its top at y =
        ' 18.
        Dim pos As Point = Me.PictureBox1.PointToScreen(New Point(18 - Me.ContextMenuStrip1.Width, 18))
        Me.ContextMenuStrip1.Show(pos)
    End Sub

    Private Sub ucNotifyStation_Click(sender As Object, e As EventArgs)
        ' Hidden first so the menu disappears before the owner switches station.
        Me.Visible = False
        Dim stn As ucNotify1Station = CType(sender, ucNotify1Station)
        Me.fMain.Station = stn.Station
        Me.Close()
    End Sub

    Private Sub ucNotifyItem_Click(sender As Object, e As EventArgs)
        ' Every entry made in SetMenuChannel shares this handler, which tells them apart by the
        ' Name set there.
        Dim cmd As Object = sender.Name
        If cmd = "再生停止" Then
            Me.Visible = False
            Me.fMain.PlayPause()
            Me.Close()
        ElseIf cmd = "音量アップ" Then
            Me.fMain.VolumeUp()
        ElseIf cmd = "音量ダウン" Then
            Me.fMain.VolumeDown()
        ElseIf cmd = "開く" Then
            Me.Visible = False
            ' Only a minimized main window is restored and brought to the front; otherwise the
            ' menu just closes.
            If Me.fMain.WindowState = FormWindowState.Minimized Then
                Me.fMain.Visible = True
                Me.fMain.WindowState = FormWindowState.Normal
                Me.fMain.Visible = False
                Me.fMain.Visible = True
                Me.fMain.Activate()
            End If
            Me.Close()
        ElseIf cmd = "終了" Then
            Application.Exit()
            Return
        End If
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Select Case e.ClickedItem.Text
            Case "ロゴを表示"
                ' Both choices open the new menu with the same owner and cursor position before
                ' closing this one.
                mMain.NotifyMode = 2
                Dim f As New fNotify2()
                f.CursorPos = Me.CursorPos
                f.Show(Me.fMain)
                Me.Close()
            Case "局名とロゴを表示"
                mMain.NotifyMode = 3
                Dim f As New fNotify3()
                f.CursorPos = Me.CursorPos
                f.Show(Me.fMain)
                Me.Close()
        End Select
    End Sub

    Private Async Sub setPlaying(si As ucNotify1Item)
        ' With no station, the play/pause item is never selected; otherwise it is selected
        ' whenever IsPlaying returns anything other than "true".
        If Me.fMain.Station = "" Then si.Selected = False : Return
        If Await Me.fMain.IsPlaying() <> "true" Then
            si.Selected = True
        Else
            si.Selected = False
        End If
    End Sub
End Class
