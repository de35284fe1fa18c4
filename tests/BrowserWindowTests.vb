''' <summary>IEからURLを取得(&amp;I) with the browser windows listed for the SHDocVw stand-in.</summary>
Public Class BrowserWindowTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own freshly shown Form1 and
    ''' URL box.
    ''' </summary>
    Private ReadOnly form As Form
    Private ReadOnly box As TextBox

    Public Sub New()
        form = ShowForm1()
        box = Find(Of TextBox)(form, "URL")
        ' The box starts with a URL that no listed window carries, so a test can tell whether a
        ' click replaced it.
        box.Text = "http://before.yahoo.co.jp/bbs"
    End Sub

    Private Function ClickWith(ByVal windows() As String, ParamArray replies() As Object) As List(Of String)
        Dim listFile As String = IO.Path.Combine(NewFolder(), "windows.txt")
        IO.File.WriteAllLines(listFile, windows)
        Environment.SetEnvironmentVariable("SHELL_WINDOWS", listFile)
        Return Answering(Sub() Find(Of Button)(form, "getURLfromIE").PerformClick(), replies)
    End Function

    <Fact>
    Public Sub NoBoardWindowAsksToOpenTheBoard()
        ' Neither line is expected to count as a board window: one is off Yahoo, the other's path
        ' is /bbsx. The only window is the message box, answered OK, and the box keeps its earlier
        ' text.
        Dim seen As List(Of String) = ClickWith({"http://www.example.com/" & vbTab & "Example", "http://news.yahoo.co.jp/bbsx" & vbTab & "News"}, "OK")
        Assert.Equal({"Yahoo!掲示板の URL を取得できませんでした。" & vbCrLf & vbCrLf & "IE で Yahoo の掲示板を開いてから再試行してください。"}, seen)
        Assert.Equal("http://before.yahoo.co.jp/bbs", box.Text)
        Quit(form)
    End Sub

    <Fact>
    Public Sub OneBoardWindowGoesStraightIntoTheBox()
        ' With exactly one board window no dialog opens, so seen stays empty and that window's URL
        ' goes straight into the box.
        Assert.Empty(ClickWith({"http://www.example.com/" & vbTab & "Example", "http://messages.yahoo.co.jp/bbs?.mm=GN" & vbTab & "Board"}))
        Assert.Equal("http://messages.yahoo.co.jp/bbs?.mm=GN", box.Text)
        Quit(form)
    End Sub

    <Fact>
    Public Sub SeveralBoardWindowsAreOfferedInDialog1()
        ' The non-board window sits between the two boards, so the expected list "Board A,Board B"
        ' shows it left out, and index 0 shows the first board preselected.
        Dim windows() As String = {"http://messages.yahoo.co.jp/bbs?.mm=A" & vbTab & "Board A", "http://www.example.com/" & vbTab & "Example",
                                   "http://messages.yahoo.co.jp/bbs?.mm=B" & vbTab & "Board B"}
        Dim listed As String = Nothing
        Dim chooseSecond As Action(Of Form) =
            Sub(dialog)
                Dim list As ListBox = dialog.Controls.OfType(Of ListBox).First()
                listed = String.Join(",", list.Items.Cast(Of String)) & "@" & list.SelectedIndex
                list.SelectedIndex = 1
                dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        ClickWith(windows, chooseSecond)
        Assert.Equal("Board A,Board B@0", listed)
        Assert.Equal("http://messages.yahoo.co.jp/bbs?.mm=B", box.Text)

        ' A second run answered with the cancel button shows one window and leaves the previous
        ' pick in the box.
        Assert.Single(ClickWith(windows, "キャンセル(&C)"))
        Assert.Equal("http://messages.yahoo.co.jp/bbs?.mm=B", box.Text)
        Quit(form)
    End Sub

End Class
