''' <summary>
''' Drives the real program window end to end: each test starts the program through its generated
''' Main on a new STA thread, waits for its main form, runs its checks on that thread and then
''' closes the form. A loopback HttpListener, started once by a shared field initializer, answers
''' with the bodies registered through Serve and records every requested path in Asked. This lets
''' tests check both what was saved and what was never fetched. Load presses the form's load button
''' while a timer answers or dismisses the modal boxes that appear. Served and Asked are shared by
''' all tests and are guarded by locking Served.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' Maps path-and-query to the response body; entries are never removed, so a path registered by
    ''' one test is still served in later ones.
    ''' </summary>
    Private Shared ReadOnly Served As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Holds every requested path in arrival order across all tests, including those answered with
    ''' 404; it is appended to only under the Served lock.
    ''' </summary>
    Private Shared ReadOnly Asked As New List(Of String)
    ''' <summary>
    ''' The server starts and the working directory changes when this initializer runs, which is
    ''' before the first test touches the class.
    ''' </summary>
    Private Shared ReadOnly Site As String = StartServer()

    <Fact>
    Public Sub StartShowsSitesColumnsVersionAndImageMode()
        RunProgram(Sub(form)
                       Assert.Equal("Webpage Loader 1.0", form.Text)
                       Assert.Equal(8, form.ComboBox1.Items.Count)
                       Assert.Equal("http://truehits.net", form.ComboBox1.Text)
                       Assert.Equal("http://truehits.net", form.TextBox2.Text)
                       Assert.Equal({"no", "image link", "local file"}, form.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                       Assert.StartsWith("Webpage Loader Version 1.0", form.TextBox1.Text)
                       Assert.True(form.r1.Checked)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingASiteFillsTheAddressBox()
        RunProgram(Sub(form)
                       form.ComboBox1.SelectedIndex = 3
                       Assert.Equal("http://www.siamcomic.com", form.TextBox2.Text)
                   End Sub)
    End Sub

    ' A page that can't be had is reported. An empty answer takes the address's host; a repeat and
    ' a long extension are skipped; only the first tag of a line counts.
    <Fact>
    Public Sub LoadInImageModeSavesAndListsEachImageOnce()
        Dim page = "<html><body>" & vbLf &
                   "<img src=""one.gif"">" & vbLf &
                   "<p><img src='../img/two.png' alt=two></p>" & vbLf &
                   "<img src=""./one.gif"">" & vbLf &
                   "<img src=""pic.php?id=1"">" & vbLf &
                   "<img src=""" & Site & "/three.jpg""> <img src=""four.gif"">" & vbLf & "</body></html>"
        Serve("/images.html", Text.Encoding.ASCII.GetBytes(page))
        Serve("/one.gif", {1, 1}) : Serve("/img/two.png", {2, 2}) : Serve("/three.jpg", {3, 3})
        RunProgram(Sub(form)
                       form.TextBox2.Text = Site & "/gone.html"
                       ' The unregistered page gets a 404, and exactly one message box is expected
                       ' to be closed while the load runs.
                       Assert.Equal(1, Load(form, ""))
                       form.TextBox2.Text = Site & "/images.html"
                       ' A return of zero means a successful load shows no message box at all.
                       Assert.Equal(0, Load(form, ""))
                       Assert.Equal(Site, form.TextBox3.Text)
                       Assert.Equal(page, File.ReadAllText("c:\web.htm"))
                       ' The saved names are numbered 1, 2 and 4, so the number in a file name is
                       ' not the grid row number.
                       AssertRows(form, {Site & "/one.gif", "c:\abc1.gif"}, {Site & "/img/two.png", "c:\abc2.png"}, {Site & "/three.jpg", "c:\abc4.jpg"})
                       Assert.Equal({2, 2}, File.ReadAllBytes("c:\abc2.png"))
                       Assert.Equal({3, 3}, File.ReadAllBytes("c:\abc4.jpg"))
                       ' Checking Asked proves the skipped tags were never fetched, not merely
                       ' left out of the grid.
                       Assert.DoesNotContain("/four.gif", Asked)
                       Assert.DoesNotContain("/pic.php?id=1", Asked)
                   End Sub)
    End Sub

    <Fact>
    Public Sub LoadInLinkModeListsLinksWithoutDownloading()
        Serve("/links.html", Text.Encoding.ASCII.GetBytes(
              "<a href=""first.html"">1</a>" & vbLf & "<a href='" & Site & "/second.htm'>2</a>" & vbLf & "<a href=""first.html"">again</a>"))
        RunProgram(Sub(form)
                       form.r2.Checked = True
                       form.TextBox2.Text = Site & "/links.html"
                       ' The base href "/sub" is expected to be put before the relative link,
                       ' while the absolute link stays as written and the repeated link gives no
                       ' third row.
                       Load(form, Site & "/sub")
                       Assert.Equal(Site & "/sub", form.TextBox3.Text)
                       AssertRows(form, {Site & "/sub/first.html", Nothing}, {Site & "/second.htm", Nothing})
                       ' In link mode, links are only listed and never requested.
                       Assert.DoesNotContain("/sub/first.html", Asked)
                       Assert.DoesNotContain("/second.htm", Asked)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResizingTheWindowResizesVersionBoxGridAndWebPane()
        RunProgram(Sub(form)
                       Dim gridWidth = form.DataGridView1.Width
                       ' Resizing to 800 by 600 should give a 515-wide version box, a 775-wide
                       ' grid and a 775 by 350 web pane. Column 1 should end up 190 narrower than
                       ' the grid's width before the resize.
                       form.Size = New Drawing.Size(800, 600)
                       Assert.Equal(515, form.TextBox1.Width)
                       Assert.Equal(gridWidth - 190, form.DataGridView1.Columns(1).Width)
                       Assert.Equal(775, form.DataGridView1.Width)
                       Assert.Equal(New Drawing.Size(775, 350), form.WebBrowser1.Size)
                   End Sub)
    End Sub

    Private Shared Sub AssertRows(form As requestwebimage.Form1, ParamArray rows As String()())
        ' Checking the count first gives a clear failure before rows are indexed.
        Assert.Equal(rows.Length, form.DataGridView1.Rows.Count)
        For i = 0 To rows.Length - 1
            Dim cells = form.DataGridView1.Rows(i).Cells
            ' Column 0 holds the 1-based row number, and a Nothing in the expected pair means an
            ' empty local-file cell.
            Assert.Equal({i + 1, rows(i)(0), rows(i)(1)}, {cells(0).Value, cells(1).Value, cells(2).Value})
        Next
    End Sub

    ' Presses Load, answers the base-href box with the given text and returns how many messages it closed.
    Private Shared Function Load(form As requestwebimage.Form1, baseHref As String) As Integer
        Dim messages = 0
        ' A Forms timer ticks on this UI thread, and it still fires during PerformClick because
        ' modal boxes run their own message loop.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If box Is Nothing Then Return
                ' An input box is told apart from a message box by holding a text box;
                ' SingleOrDefault throws if a box holds more than one.
                Dim answer = box.Controls.OfType(Of TextBox).SingleOrDefault()
                If answer Is Nothing Then messages += 1 : box.Close() : Return
                answer.Text = baseHref
                box.AcceptButton.PerformClick()
            End Sub
        timer.Start()
        form.Button1.PerformClick()
        ' Boxes that appear after the click returns are not counted.
        timer.Stop()
        Return messages
    End Function

    ' Starts the program as its start does, then runs the test on its window's thread.
    Private Shared Sub RunProgram(test As Action(Of requestwebimage.Form1))
        Dim failure As Exception = Nothing
        ' WinForms and the WebBrowser control need a single-threaded apartment, which the test
        ' runner's thread may not provide.
        Dim ui As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        ' Polls every 100 ms until Main has created the form.
                        Dim form = Application.OpenForms.OfType(Of requestwebimage.Form1).FirstOrDefault()
                        If form Is Nothing Then Return
                        ' The timer is stopped before the test runs so that, while the test pumps
                        ' messages inside modal loops, this tick cannot start the test a second
                        ' time.
                        timer.Stop()
                        Try
                            test(form)
                        Catch ex As Exception
                            ' An exception thrown on the UI thread would not reach the test
                            ' runner, so it is kept here and rethrown after Join.
                            failure = ex
                        End Try
                        ' Closing the main form lets Main return, so the thread ends and Join
                        ' completes.
                        form.Close()
                    End Sub
                timer.Start()
                Global.requestwebimage.My.MyApplication.Main(New String() {})
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception("the test failed on the window's thread", failure)
    End Sub

    Private Shared Sub Serve(path As String, body As Byte())
        SyncLock Served
            Served(path) = body
        End SyncLock
    End Sub

    ' Serves the pages and images on 127.0.0.1 and runs the program in a folder of its own,
    ' where it saves "c:\web.htm" and the images under those names.
    Private Shared Function StartServer() As String
        ' Port 0 makes the system choose a free port; the probe is stopped so HttpListener can
        ' bind that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim root = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener()
        listener.Prefixes.Add(root & "/")
        listener.Start()
        Dim server As New Threading.Thread(
            Sub()
                Do
                    ' Requests are answered one at a time on this single thread.
                    Dim context = listener.GetContext()
                    Dim path = context.Request.Url.PathAndQuery
                    Dim body As Byte() = Nothing
                    SyncLock Served
                        Asked.Add(path)
                        If Not Served.TryGetValue(path, body) Then context.Response.StatusCode = 404 : body = {}
                    End SyncLock
                    context.Response.OutputStream.Write(body, 0, body.Length)
                    context.Response.Close()
                Loop
            End Sub)
        ' As a background thread, the endless loop does not keep the process alive after the tests
        ' finish.
        server.IsBackground = True
        server.Start()
        ' A GUID in "N" format gives each run its own new folder.
        Directory.SetCurrentDirectory(Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "requestwebimage-" & Guid.NewGuid().ToString("N"))).FullName)
        Return root
    End Function
End Class
