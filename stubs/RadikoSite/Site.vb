' Stands in for radiko.jp and the author's site (www.vendor.example), which can't be reached here:
' a small server on 127.0.0.1 answering the requests RadikoPlayer makes, from the files in data/.
Public Class Site

    Private ReadOnly Data As XElement
    Private ReadOnly Settings As New Dictionary(Of String, String)
    Private Listener As HttpListener
    Private Shared RedirectPort As Integer

    Public ReadOnly Property Port As Integer

    Public Sub New()
        Dim dir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Me.Data = XElement.Load(Path.Combine(dir, "stations.xml"))
        For Each line As String In File.ReadAllLines(Path.Combine(dir, "settings.txt"))
            Dim kv As String() = line.Split("="c)
            If kv.Length = 2 AndAlso Not line.StartsWith("#") Then Me.Settings(kv(0).Trim()) = kv(1).Trim()
        Next
        ' A free port is one the system hands out to a listener on port 0.
        Dim tl As New TcpListener(IPAddress.Loopback, 0)
        tl.Start()
        Me._Port = CType(tl.LocalEndpoint, IPEndPoint).Port
        tl.Stop()
    End Sub

    Public Sub Start()
        Me.Listener = New HttpListener
        Me.Listener.Prefixes.Add("http://127.0.0.1:" & Me.Port & "/")
        Me.Listener.Start()
        Dim t As New Thread(AddressOf Me.Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub [Stop]()
        Me.Listener.Close()
    End Sub

    ' Sends the program's requests for both sites to this server. The port sits in a shared field
    ' because a prefix can be registered only once per AppDomain.
    Public Shared Sub Redirect(port As Integer)
        RedirectPort = port
        WebRequest.RegisterPrefix("https://radiko.jp/", New Creator)
        WebRequest.RegisterPrefix("https://www.vendor.example/", New Creator)
    End Sub

    Private Class Creator
        Implements IWebRequestCreate
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Return WebRequest.CreateDefault(New Uri("http://127.0.0.1:" & RedirectPort & uri.PathAndQuery))
        End Function
    End Class

    ' Requests are answered one at a time until the listener is closed.
    Private Sub Serve()
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = Me.Listener.GetContext()
            Catch
                Exit Do
            End Try
            Try
                Me.Answer(ctx)
            Catch
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ctx As HttpListenerContext)
        Dim res As HttpListenerResponse = ctx.Response
        Dim p As String = ctx.Request.Url.AbsolutePath
        Dim parts As String() = p.Split("/"c)
        Dim area As XElement = Me.FindArea(Me.Settings("area"))
        Dim body As Object = Nothing

        If p = "/area" Then
            body = <span class=<%= area.@id %>><%= area.@name %></span>.ToString()
        ElseIf p = "/v2/station/region/full.xml" Then
            body = <region><%= From r In Me.Data.<region> Select <stations region_id=<%= r.@id %> region_name=<%= r.@name %>>
                                                                      <%= From s In r.<station> Select Item(s) %>
                                                                  </stations> %></region>
        ElseIf p Like "/v2/station/list/*.xml" AndAlso parts.Length = 5 Then
            Dim a As XElement = Me.FindArea(parts(4).Substring(0, parts(4).Length - 4))
            If a IsNot Nothing Then body = <stations area_id=<%= a.@id %> area_name=<%= a.@name %>><%= From s In Me.AreaStations(a) Select Item(s) %></stations>
        ElseIf p Like "/v2/static/station/logo/*/*x40.png" AndAlso parts.Length = 7 Then
            If Me.FindStation(parts(5)) IsNot Nothing AndAlso (parts(6) = "124x40.png" OrElse parts(6) = "172x40.png") Then
                body = Logo(parts(5), CInt(parts(6).Substring(0, 3)))
            End If
        ElseIf p Like "/v3/program/station/date/*/*.xml" AndAlso parts.Length = 7 Then
            Dim st As XElement = Me.FindStation(parts(6).Substring(0, parts(6).Length - 4))
            Dim day As Date
            If st IsNot Nothing AndAlso Date.TryParseExact(parts(5), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then
                body = <radiko><stations><station id=<%= st.@id %>><name><%= st.@name %></name>
                                                                       <progs><%= If(st.@offair = "1", Nothing, Programmes(st, day)) %></progs>
                                                                   </station></stations></radiko>
            End If
        ElseIf p = "/" Then
            ' The home page always carries the btn--login link and never a btn--logout one, so a
            ' page read through this server never shows a signed-in session, whatever was posted
            ' before.
            body = <html><body><div id="header"><%= area.@name %></div>
                       <%= From s In Me.AreaStations(area) Select <p><a class="play-radio" href=<%= "/#!/live/" & s.@id %>><%= s.@name %></a></p> %>
                       <a class="btn--login" href="/ap/member/login/login_page">ログイン</a></body></html>.ToString()
        ElseIf p = "/ap/member/login/login_page" Then
            body = <html><body><form method="post"><input name="mail"/><input name="pass" type="password"/>
                                                       <button type="submit">ログイン</button></form></body></html>.ToString()
        ElseIf p = "/member/logout/complete" Then
            res.StatusCode = 302
            res.AddHeader("Location", "/")
            Return
        ElseIf p = "/verinfo_rp.htm" Then
            body = <html><body><div id="version"><%= Me.Settings("version") %></div></body></html>.ToString()
        End If

        Dim bytes As Byte()
        If body Is Nothing Then
            res.StatusCode = 404
            Return
        ElseIf TypeOf body Is Byte() Then
            res.ContentType = "image/png"
            bytes = body
        Else
            res.ContentType = If(TypeOf body Is XElement, "application/xml", "text/html") & "; charset=utf-8"
            bytes = Encoding.UTF8.GetBytes(body.ToString())
        End If
        res.ContentLength64 = bytes.Length
        res.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function FindArea(id As String) As XElement
        Return Me.Data.<area>.FirstOrDefault(Function(a) a.@id = id)
    End Function

    Private Function FindStation(id As String) As XElement
        Return Me.Data...<station>.FirstOrDefault(Function(s) s.@id = id)
    End Function

    Private Function AreaStations(area As XElement) As IEnumerable(Of XElement)
        Return Me.Data...<station>.Where(Function(s) s.@areas.Split(" "c).Contains(area.@id))
    End Function

    Private Shared Function Item(s As XElement) As XElement
        Return <station><id><%= s.@id %></id><name><%= s.@name %></name></station>
    End Function

    ' The broadcast day runs from 05:00 to 05:00 the next day, in programmes of one or two hours
    ' named after the station, the weekday and the starting hour.
    Private Shared Function Programmes(st As XElement, day As Date) As List(Of XElement)
        Dim list As New List(Of XElement)
        Dim weekday As String = "日月火水木金土".Chars(day.DayOfWeek) & "曜"
        Dim h As Integer = 5
        Do While h < 29
            Dim len As Integer = Math.Min(If((h + st.@id.Length) Mod 3 = 0, 2, 1), 29 - h)
            Dim ft As String = day.AddHours(h).ToString("yyyyMMddHHmmss")
            list.Add(<prog ft=<%= ft %> to=<%= day.AddHours(h + len).ToString("yyyyMMddHHmmss") %>>
                         <title><%= st.@name & " " & weekday & " " & (h Mod 24) & "時" %></title>
                         <pfm><%= st.@name & " " & weekday & "担当" %></pfm>
                         <img><%= "https://radiko.jp/v2/static/station/logo/" & st.@id & "/124x40.png" %></img>
                         <url><%= "https://radiko.jp/#!/ts/" & st.@id & "/" & ft %></url>
                     </prog>)
            h += len
        Loop
        Return list
    End Function

    ' A white logo of the given width, 40 pixels high, with the station id written on it.
    Private Shared Function Logo(id As String, width As Integer) As Byte()
        Using bmp As New Bitmap(width, 40), ms As New MemoryStream
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.DrawString(id, New Font(FontFamily.GenericSansSerif, 12), Brushes.Black, 4, 10)
            End Using
            bmp.Save(ms, ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

End Class
