''' <summary>
''' Downloads a web page to a fixed local HTML file, scans it line by line for image sources or link
''' targets, and lists the results in a grid, with the radio button r1 choosing images over links
''' throughout. The load handler fills the URL list and sets up the grid columns. The button handler
''' fetches the page, scans it and, in image mode, downloads each image to a numbered local file.
''' Clicking a grid row shows the local copy or the remote link in the browser, using the same r1
''' state.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' The page download writes this file and closes it, then the scan reopens it, so the write
    ''' must finish before the read starts.
    ''' </summary>
    Dim htmlfile As String = "c:\web.htm"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.AddRange(New Object() {"http://truehits.net", "http://www.manager.co.th/home/default.html", "http://www.tourthai.com", "http://www.siamcomic.com", "http://www.hunsa.com", "http://www.mthai.com", "http://www.sample-site.example/index.php", "http://www.sanook.com/narrow"})
        ComboBox1.Text = ComboBox1.Items(0)
        ' TextBox2 holds the URL that Button1 fetches; picking a list entry copies it there.
        TextBox2.Text = ComboBox1.Items(0)

        ' Button1 and CellClick rely on this column order: index 1 holds the remote URL and index
        ' 2 the local file path.
        DataGridView1.Columns.Add("no", "no")
        DataGridView1.Columns.Add("image link", "image link")
        DataGridView1.Columns.Add("local file", "local file")

        TextBox1.Text = "Webpage Loader Version 1.0" & vbCrLf
        TextBox1.Text = TextBox1.Text & "Updated : February 7,2008" & vbCrLf
        TextBox1.Text = TextBox1.Text & "Programmer by Jordan Sample" & vbCrLf
        TextBox1.Text = TextBox1.Text & "webmaster@sample-site.example"

        resize_form()
        r1.Select()
    End Sub
    Public Sub resize_form()
        TextBox1.Width = Me.Width - 285
        DataGridView1.Columns(0).Width = 30
        DataGridView1.Columns(1).Width = DataGridView1.Width - 190
        DataGridView1.Columns(2).Width = 100
        DataGridView1.Width = Me.Width - 25
        WebBrowser1.Width = Me.Width - 25
        WebBrowser1.Height = Me.Height - 250

    End Sub
  
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox2.Text = ComboBox1.Text
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            ' Any exception during resizing is ignored.
            resize_form()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            Dim rowIndex As Integer
            rowIndex = DataGridView1.CurrentRow.Index

            ' Image mode opens the local file path in column 2, and link mode opens the URL in
            ' column 1. Empty cells or bad URIs fail silently in the Catch.
            If r1.Checked = True Then
                WebBrowser1.Url = New Uri(DataGridView1.Rows(rowIndex).Cells(2).Value)
            Else
                WebBrowser1.Url = New Uri(DataGridView1.Rows(rowIndex).Cells(1).Value)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tmp1() As String
        Dim tmp2() As String
        Dim tmp3() As String
        Dim Buff() As Byte
        Dim BytesRead As Integer
        Dim f As System.IO.FileStream
        Dim fx As System.IO.FileStream

        Dim rowIndex As Int32
        Dim i As Integer
        Dim ans As String
        ans = InputBox("Press OK for default or type your href" & vbLf & "Sample is " & vbLf & "+ http://www.sample-site.example" & vbLf & "+ http://www.sample-site.example/ipic")
        If Len(ans) = 0 Then
            Dim tmp4() As String
            tmp4 = Split(TextBox2.Text, "/")
            If UBound(tmp4) >= 2 Then TextBox3.Text = "http://" & tmp4(2)
        Else
            TextBox3.Text = ans
        End If

        f = New IO.FileStream(htmlfile, IO.FileMode.Create, IO.FileAccess.Write)
        Dim request As System.Net.WebRequest
        Dim resp As System.Net.WebResponse = Nothing
        Dim reader As System.IO.Stream
        ' The buffer has 1001 elements, but each read fills at most 1000 of them.
        ReDim Buff(1000)
        Try
            request = System.Net.WebRequest.Create(TextBox2.Text)
            resp = request.GetResponse()
            reader = resp.GetResponseStream
            Do
                BytesRead = reader.Read(Buff, 0, 1000)
                If BytesRead = 0 Then
                    Exit Do
                End If
                f.Write(Buff, 0, BytesRead)
            Loop
        Catch ex As Exception
            ' A WebException's response is taken so that Finally closes it. The method then exits,
            ' so a failed fetch is never scanned.
            If TypeOf ex Is System.Net.WebException Then resp = CType(ex, System.Net.WebException).Response
            MsgBox(ex.Message)
            Exit Sub
        Finally
            If resp IsNot Nothing Then resp.Close()
            f.Close()
        End Try

        f = New IO.FileStream(htmlfile, IO.FileMode.Open)
        Dim pageReader As New IO.StreamReader(f, System.Text.Encoding.Default)
        i = 0
        Dim d As New Collection
        Dim extension, localFile, pageLine As String
        While pageReader.Peek >= 0
            ' Quotes and apostrophes are stripped so attribute values are bare. "../" must be
            ' removed before "./", because removing "./" first would leave a stray "." behind.
            pageLine = Replace(pageReader.ReadLine, """", "")
            pageLine = Replace(pageLine, "'", "")
            pageLine = Replace(pageLine, "../", "")
            pageLine = Replace(pageLine, "./", "")
            If r1.Checked = True Then
                ' The match ignores case, and only the first tag on each line is used.
                tmp1 = Split(pageLine, "<img src=", , CompareMethod.Text)
            Else
                tmp1 = Split(pageLine, "<a href=", , CompareMethod.Text)
            End If
            If tmp1.Length > 1 Then
                ' For example, "<img src=pic/a.gif width=10>" gives tmp2(0) "pic/a.gif width=10"
                ' and tmp3(0) "pic/a.gif". Values of five characters or fewer are skipped.
                tmp2 = Split(tmp1(1), ">")
                If tmp2(0).Length > 5 Then
                    tmp3 = Split(tmp2(0), " ")
                    If Mid(tmp3(0), 1, 4) <> "http" Then
                        tmp3(0) = TextBox3.Text & "/" & tmp3(0)
                    End If
                    Try
                        ' The extension is the text after the last dot. Only extensions of up to
                        ' four characters are accepted and counted by i.
                        extension = Split(tmp3(0), ".")(Split(tmp3(0), ".").Length - 1)
                        If Len(extension) <= 4 Then
                            i = i + 1
                            ' With the prefix "img" and i = 3, this gives "c:\img3.gif".
                            localFile = "c:\" & TextBox4.Text & i & "." & extension
                            If r1.Checked = True Then
                                ' The URL is the collection key, so a repeated URL throws on Add,
                                ' lands in the Catch below and is neither listed nor downloaded.
                                ' The counter has already advanced, so file numbers can skip.
                                d.Add(tmp3(0) & "," & localFile, tmp3(0))
                            Else
                                ' Link mode only records the URL and skips the download.
                                d.Add(tmp3(0), tmp3(0))
                                Continue While
                            End If
                            
                            ' Each image is copied with the same chunked loop, reusing Buff and
                            ' the request variables.
                            fx = New IO.FileStream(localFile, IO.FileMode.Create, IO.FileAccess.Write)
                            request = System.Net.WebRequest.Create(tmp3(0))
                            resp = request.GetResponse()
                            reader = resp.GetResponseStream
                            Do
                                BytesRead = reader.Read(Buff, 0, 1000)
                                If BytesRead = 0 Then
                                    Exit Do
                                End If
                                fx.Write(Buff, 0, BytesRead)
                            Loop
                            resp.Close()
                            fx.Close()
                        End If

                    Catch ex As Exception
                        ' A failed download is closed and not listed; a repeat keeps its first entry.
                        If fx IsNot Nothing Then fx.Close()
                        ' The entry is removed only when its value matches this iteration's URL
                        ' and file.
                        If d.Contains(tmp3(0)) AndAlso d(tmp3(0)) = tmp3(0) & "," & localFile Then d.Remove(tmp3(0))
                    End Try
                End If
            End If
        End While
        f.Close()
        Dim s As Object
        For Each s In d
            ' New rows are appended after any existing rows, so numbering continues: with 5 rows
            ' present, the next row gets 6.
            rowIndex = DataGridView1.Rows.Count
            DataGridView1.Rows.Add()
            DataGridView1.Rows(rowIndex).Cells(0).Value = rowIndex + 1
            DataGridView1.Rows(rowIndex).Cells(1).Value = Split(s, ",")(0)
            ' The local file column is filled only in image mode.
            If r1.Checked = True Then
                DataGridView1.Rows(rowIndex).Cells(2).Value = Split(s, ",")(1)
            End If
        Next

    End Sub
End Class
