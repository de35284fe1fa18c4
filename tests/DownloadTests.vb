''' <summary>実行(&amp;E) against the board stand-in and its sample board (numbers 1 to 11, 3 deleted).</summary>
Public Class DownloadTests

    Private ReadOnly form As Form
    ''' <summary>
    ''' Each test instance saves into its own new temporary folder, so file names from other tests
    ''' never collide.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()

    Public Sub New()
        UseBoard()
        form = ShowForm1()
        SetBox("URL", "http://messages.yahoo.co.jp/bbs?.mm=sample_board")
        SetBox("folderToSave", folder)
        SetBox("fileName", "board")
    End Sub

    Private Sub SetBox(ByVal name As String, ByVal value As String)
        Find(Of TextBox)(form, name).Text = value
    End Sub

    Private Function Execute(ParamArray replies() As Object) As List(Of String)
        Return Answering(Sub() Find(Of Button)(form, "executeButton").PerformClick(), replies)
    End Function

    Private Function Saved(ByVal name As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(folder, name), Text.Encoding.GetEncoding("euc-jp"))
    End Function

    Private Function SavedNames() As IEnumerable(Of String)
        Return IO.Directory.GetFiles(folder).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n)
    End Function

    ''' <summary>The message numbers in a saved file, in their order; 0 for a failed one.</summary>
    Private Function Numbers(ByVal name As String) As String
        ' Each saved message's link yields its number and each failure notice yields 0, e.g. a
        ' file holding failed No.3 and then 2 and 1 gives "0,2,1".
        Return String.Join(",", Text.RegularExpressions.Regex.Matches(Saved(name), "target=""_blank"">No\.([0-9]+)</a></td></tr>|No\.[0-9]+ の取得に失敗しました").
            Cast(Of Text.RegularExpressions.Match).Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, "0")))
    End Function

    ''' <summary>Does action once, half a second into the run that starts next.</summary>
    Private Sub MidRun(ByVal action As Action)
        ' A Forms timer ticks on the UI thread, so the action happens only once the run pumps
        ' messages; stopping on the first tick makes it act once.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   action()
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub AllMessagesAreSavedNewestFirstIntoNumberedFiles()
        ' Eleven entries, 11 down to 1 with No.3 failing, split four to a file give 11-8, 7-4,
        ' then 3,2,1, so the failed message still takes a slot.
        SetBox("limitNumber", "4")
        Assert.Equal({"終了しました。"}, Execute("OK"))
        Assert.Equal({"board1.html", "board2.html", "board3.html"}, SavedNames())
        Assert.Equal({"11,10,9,8", "7,6,5,4", "0,2,1"}, {Numbers("board1.html"), Numbers("board2.html"), Numbers("board3.html")})
        Dim last As String = Saved("board3.html")
        Assert.StartsWith("<html><body>", last)
        Assert.EndsWith("</body></html>" & Environment.NewLine, last)
        Assert.Contains("<div style=""color:red"">No.3 の取得に失敗しました。削除されている可能性があります。</div>", last)
        Assert.Contains("前の書き込みは <a href=""http://messages.yahoo.co.jp/bbs?.mm=sample_board&action=m&mid=1"" target=""_blank"">No.1</a> です。", last)

        ' Eleven files are numbered with two digits.
        Array.ForEach(IO.Directory.GetFiles(folder), AddressOf IO.File.Delete)
        ' With one message a file there are eleven files, the failed No.3 among them, and eleven
        ' needs two digits, so names run board01 to board11.
        SetBox("limitNumber", "1")
        Assert.Equal({"終了しました。"}, Execute("OK"))
        Assert.Equal(Enumerable.Range(1, 11).Select(Function(n) "board" & n.ToString("00") & ".html"), SavedNames())
        Assert.Equal("11", Numbers("board01.html"))

        ' When the board can no longer be reached mid-run, each message left is marked as failed.
        Array.ForEach(IO.Directory.GetFiles(folder), AddressOf IO.File.Delete)
        ' A limit of 100 puts every message in one file, which is then named without a number.
        SetBox("limitNumber", "100")
        ' Half a second in, the proxy moves to loopback port 1, which the test expects to refuse
        ' connections, so every later fetch fails.
        MidRun(Sub() Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", 1))
        Assert.Equal({"終了しました。"}, Execute("OK"))
        Dim kept() As String = Numbers("board.html").Split(","c)
        ' The first message arrived before the switch and the last failed after it, yet all eleven
        ' entries are still written and the file is closed.
        Assert.Equal({"11", "0"}, {kept.First(), kept.Last()})
        Assert.Equal(11, kept.Length)
        Assert.EndsWith("</body></html>" & Environment.NewLine, Saved("board.html"))
        Quit(form)
    End Sub

    <Fact>
    Public Sub RangeEndsAtTheLastMessageAndReverseOrderGivesOldestFirst()
        ' The range 9 to 99 runs past the last message, No.11, and reverse order puts the oldest
        ' first: 9 and 10 in the first file, 11 in the second.
        Find(Of RadioButton)(form, "saveRange").PerformClick()
        Find(Of CheckBox)(form, "reverseOrder").Checked = True
        SetBox("rangeStart", "9")
        SetBox("rangeEnd", "99")
        SetBox("limitNumber", "2")
        Assert.Equal({"終了しました。"}, Execute("OK"))
        Assert.Equal({"board1.html", "board2.html"}, SavedNames())
        Assert.Equal({"9,10", "11"}, {Numbers("board1.html"), Numbers("board2.html")})
        Quit(form)
    End Sub

    <Fact>
    Public Sub ExistingFilesAreOverwrittenOnlyAsDialog2Allows()
        SetBox("limitNumber", "4")
        For n As Integer = 1 To 3
            IO.File.WriteAllText(IO.Path.Combine(folder, "board" & n & ".html"), "old")
        Next
        ' board1 and board2 are each confirmed, the second with overwrite-all, so board3 is
        ' overwritten without a third prompt.
        Dim seen As List(Of String) = Execute("上書き(&O)", "全て上書き(&A)", "OK")
        Assert.Equal({"以下のファイルを上書きしようとしています。" & vbCrLf & vbCrLf & folder & "\board1.html",
                      "以下のファイルを上書きしようとしています。" & vbCrLf & vbCrLf & folder & "\board2.html", "終了しました。"}, seen)
        Assert.Equal("0,2,1", Numbers("board3.html"))

        ' 中止 stops the run and writes nothing more.
        IO.File.WriteAllText(IO.Path.Combine(folder, "board1.html"), "old")
        IO.File.Delete(IO.Path.Combine(folder, "board2.html"))
        Assert.Equal(1, Execute("中止(&C)").Count)
        Assert.Equal("old", Saved("board1.html"))
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "board2.html")))
        Quit(form)
    End Sub

    <Fact>
    Public Sub AbortStopsAfterTheCurrentMessageAndClosesTheFile()
        ' The abort button is clicked half a second into the run; the file must hold 11 but not
        ' the full list, and still end properly.
        MidRun(Sub() Find(Of Button)(form, "abortButton").PerformClick())
        Assert.Equal({"中断しました。"}, Execute("OK"))
        Dim kept As String = Numbers("board.html")
        Assert.StartsWith("11", kept)
        Assert.NotEqual("11,10,9,8,7,6,5,4,0,2,1", kept)
        Assert.EndsWith("</body></html>" & Environment.NewLine, Saved("board.html"))
        Quit(form)
    End Sub

    <Fact>
    Public Sub MissingFolderIsCreatedOnlyWhenTheUserSaysYes()
        Dim missing As String = IO.Path.Combine(folder, "new")
        SetBox("folderToSave", missing)
        Find(Of RadioButton)(form, "saveRange").PerformClick()
        ' A one-message range gives a single file, board.html, in the created folder.
        SetBox("rangeStart", "11")
        SetBox("rangeEnd", "11")
        ' Answering No shows no further message and creates no folder.
        Assert.Equal({"存在しない保存先フォルダです。作成しますか？"}, Execute("No"))
        Assert.False(IO.Directory.Exists(missing))
        Assert.Equal({"存在しない保存先フォルダです。作成しますか？", "終了しました。"}, Execute("Yes", "OK"))
        Assert.True(IO.File.Exists(IO.Path.Combine(missing, "board.html")))
        Quit(form)
    End Sub

    <Fact>
    Public Sub ValuesUsedInARunAreShownAtTheNextStart()
        Find(Of RadioButton)(form, "saveRange").PerformClick()
        SetBox("rangeStart", "11")
        ' The range is given backwards, so the saved settings are expected to hold it swapped as
        ' 10 and 11.
        SetBox("rangeEnd", "10")
        SetBox("limitNumber", "5")
        Execute("OK")
        Quit(form)
        ' A new Form1 reads the settings file written by the run; the folder comes back with a
        ' trailing backslash.
        Dim again As New YBDL.Form1()
        again.Show()
        Assert.Equal({"http://messages.yahoo.co.jp/bbs?.mm=sample_board", "10", "11", "5", folder & "\", "board"},
                     {"URL", "rangeStart", "rangeEnd", "limitNumber", "folderToSave", "fileName"}.Select(Function(n) Find(Of TextBox)(again, n).Text))
        Assert.True(Find(Of RadioButton)(again, "saveRange").Checked)
        Quit(again)
    End Sub

End Class
