''' <summary>
''' A popup menu form that opens near CursorPos, listing the owner's area as a caption, one entry
''' per station, a separator line, then play/pause, open and exit items. Load builds the entries
''' from the owner form, sizes the list to its content within the working area, and places the form
''' above or below the cursor. Clicks forward to the owner form and then close the popup, and losing
''' focus also closes it. The settings icon opens a context menu that swaps this popup for fNotify1
''' or fNotify2. CursorPos must be set, and an fMain owner given, before Show, because Load reads
''' both.
''' </summary>
Public Class fNotify3
    Private fMain As fMain

    Public CursorPos As Point

    ''' <summary>
    ''' Draws the image through a color matrix that keeps RGB unchanged and multiplies alpha. For
    ''' example, alpha 0.6 draws a fully opaque pixel at 255 × 0.6 = 153. The caller owns and must
    ''' dispose the new bitmap.
    ''' </summary>
    Private Function CreateTranslucentImage(img As Image, alpha As Single) As Image
        Dim bmp As Bitmap = New Bitmap(img.Width, img.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim cmx As System.Drawing.Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix()
        cmx.Matrix00 = 1
        cmx.Matrix11 = 1
        cmx.Matrix22 = 1
        cmx.Matrix33 = alpha
        cmx.Matrix44 = 1

        Dim ia As System.Drawing.Imaging.ImageAttributes = New System.Drawing.Imaging.ImageAttributes()
        ia.SetColorMatrix(cmx)
        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height),
                0, 0, img.Width, img.Height,
                GraphicsUnit.Pixel, ia)
        g.Dispose()
        ia.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Clears and rebuilds the list in display order. The trailing panel is not a menu entry: Load
    ''' uses it to measure where the content ends.
    ''' </summary>
    Private Sub SetMenuChannel()
        With FlowLayoutPanel1.Controls
            .Clear()

            ' 地域 
            Dim ci As New ucNotifyItemCaption()
            ci.Title = fMain.Area
            ci.Width = FlowLayoutPanel1.Width
            .Add(ci)

            ' 放送局
            For Each hs As Hashtable In fMain.station_list
                Dim si As New ucNotify3Station
                si.Station = hs("id")
                si.Title = hs("name")
                si.Image = hs("image")
                ' Only the station whose id equals the owner's current station starts highlighted.
                If si.Station = fMain.Station Then si.Selected = True

                AddHandler si.Click, AddressOf ucNotifyStation_Click
                .Add(si)
            Next

            ' 区切り線
            Dim li As New ucNotifyItemLine
            li.Width = FlowLayoutPanel1.Width
            .Add(li)

            Dim ii As ucNotify3Item
            ' 再生停止

            ii = New ucNotify3Item()
            ii.Name = "再生停止"
            ii.Title = "一時停止"
            ' setPlaying is an Async Sub and is not awaited, so the item may get its Selected
            ' state after it has been added.
            Me.setPlaying(ii)

            AddHandler ii.Click, AddressOf ucNotifyItem_Click
            .Add(ii)

            ' 開く
            ii = New ucNotify3Item()
            ii.Name = "開く"
            ii.Title = "RadikoPlayer を開く"
            AddHandler ii.Click, AddressOf ucNotifyItem_Click
            .Add(ii)

            ' 終了
            ii = New ucNotify3Item()
            ii.Name = "終了"
            ii.Title = "終了"

            AddHandler ii.Click, AddressOf ucNotifyItem_Click
            .Add(ii)

            ' Load looks this panel up by the name "blank", so the name must stay unchanged.
            Dim p As New Panel()
            p.Name = "blank"
            p.Height = 2
            p.Margin = New Padding(0)
            .Add(p)
        End With
    End Sub

    Private Sub fNotify_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 最初は描画しない
        Me.Visible = False

        ContextMenuStrip1.Font = New Font(ContextMenuStrip1.Font.Name, 9)


        ' Called directly to give the icon its initial 0.6 alpha image.
        PictureBox1_MouseLeave(Nothing, Nothing)

        ' Must run before SetMenuChannel, which reads station data from fMain.
        fMain = Owner
        Call Me.SetMenuChannel()

        Dim pn As Panel = FlowLayoutPanel1.Controls("blank")
        Dim width As Integer = FlowLayoutPanel1.Width
        ' The content bottom is the list's top plus the bottom of the blank panel. For example,
        ' Top 30, blank at 400 with height 2 gives 432.
        Dim height As Integer = FlowLayoutPanel1.Top + pn.Top + pn.Height

        Dim wa = mMain.GetWorkingArea()
        ' If the content is taller than the working area minus 10, the height is capped and
        ' scrolling is turned on. The width grows by the scrollbar width so the items are not
        ' covered. For example, 900 against 700 gives a height of 690.
        If height > (wa.Height - 10) Then
            width += SystemInformation.VerticalScrollBarWidth
            height = wa.Height - 10
            FlowLayoutPanel1.AutoScroll = True
        End If
        FlowLayoutPanel1.Size = New Size(width, height - FlowLayoutPanel1.Top)
        Panel1.Size = New Size(width, height)
        Me.ClientSize = New Size(width + 2, height + 2)

        Me.Left = CursorPos.X - Me.Width / 2

        ' Compares against the primary screen's full height: a cursor in the upper half puts the
        ' popup 10px below it, otherwise 10px above.
        If CursorPos.Y < Screen.PrimaryScreen.Bounds.Height / 2 Then
            Me.Top = CursorPos.Y + 10
        Else
            Me.Top = CursorPos.Y - Me.Height - 10
        End If

        ' はみ出てたら調整
        If Me.Left < wa.Left Then Me.Left = wa.Left + 5
        If Me.Top < wa.Top Then Me.Top = wa.Top + 5
        ' The right and bottom checks run after the left and top ones, so a form larger than the
        ' working area ends up aligned to the right or bottom.
        If Me.Left + Me.Width > wa.Left + wa.Width Then Me.Left = wa.Left + wa.Width - Me.Width - 5
        If Me.Top + Me.Height > wa.Top + wa.Height Then Me.Top = wa.Top + wa.Height - Me.Height - 5
    End Sub


    Private Sub fNotify_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The form becomes visible only once Load has sized and placed it, so it never shows at a
        ' default spot.
        Me.Visible = True
        Me.Activate()
    End Sub

    Private Sub fNotify_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        ' Clicking anywhere outside dismisses the popup.
        Me.Close()
    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter
        ' Each handler creates a new bitmap, so the previous one is disposed before it is
        ' replaced.
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.8)
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.6)
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 1.0)
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        PictureBox1.Image?.Dispose()
        PictureBox1.Image = CreateTranslucentImage(My.Resources.setting, 0.8)
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Places the menu so its right edge is at x 18 of the icon, opening leftward.
        Dim p As Point = PictureBox1.PointToScreen(New Point(18 - ContextMenuStrip1.Width, 18))
        ContextMenuStrip1.Show(p)
    End Sub

    ''' <summary>
    ''' Highlights the item when a station is set and IsPlaying returns anything other than "true".
    ''' An empty station always clears it.
    ''' </summary>
    Private Async Sub setPlaying(si As ucNotify3Item)
        If fMain.Station = "" Then
            si.Selected = False
        Else
            Dim ret As String = Await fMain.IsPlaying()
            If ret <> "true" Then
                si.Selected = True
            Else
                si.Selected = False
            End If
        End If
    End Sub

    Private Sub ucNotifyStation_Click(sender As Object, e As EventArgs)
        Me.Visible = False

        Dim si As ucNotify3Station = sender
        fMain.Station = si.Station
        Me.Close()
    End Sub

    Private Sub ucNotifyItem_Click(sender As Object, e As EventArgs)
        ' Dispatches on the Name values given to the items in SetMenuChannel.
        Select Case sender.Name
            Case "再生停止"
                Me.Visible = False
                fMain.PlayPause()
                Me.Close()

            Case "音量アップ"
                fMain.VolumeUp()

            Case "音量ダウン"
                fMain.VolumeDown()

            Case "開く"
                Me.Visible = False
                ' The owner is restored and activated only when it is minimized; otherwise the
                ' popup just closes.
                If fMain.WindowState = FormWindowState.Minimized Then
                    fMain.Visible = True
                    fMain.WindowState = FormWindowState.Normal
                    fMain.Visible = False
                    fMain.Visible = True
                    fMain.Activate()
                End If
                Me.Close()

            Case "終了"
                Application.Exit()
        End Select
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        ' Stores the chosen mode and opens the other popup style at the same cursor point, owned
        ' by fMain, before closing this one.
        Select Case e.ClickedItem.Text
            Case "局名を表示"
                mMain.NotifyMode = 1
                Dim f As fNotify1 = New fNotify1
                f.CursorPos = CursorPos
                f.Show(fMain)
                Me.Close()

            Case "ロゴを表示"
                mMain.NotifyMode = 2
                Dim f As New fNotify2
                f.CursorPos = CursorPos
                f.Show(fMain)
                Me.Close()

        End Select
    End Sub
End Class
