Imports System.Reflection

''' <summary>Form1's start, its options and its checks before a download.</summary>
Public Class FormTests

    ''' <summary>
    ''' Joins the option states and box texts in one fixed order, with Booleans written as True or
    ''' False, so a whole form compares as a single string.
    ''' </summary>
    Private Shared Function Values(ByVal form As Form) As String
        Return String.Join("|", Find(Of RadioButton)(form, "saveAllText").Checked, Find(Of RadioButton)(form, "saveRange").Checked,
            Find(Of TextBox)(form, "rangeStart").Enabled, Find(Of TextBox)(form, "URL").Text, Find(Of TextBox)(form, "rangeStart").Text,
            Find(Of TextBox)(form, "rangeEnd").Text, Find(Of TextBox)(form, "limitNumber").Text, Find(Of CheckBox)(form, "reverseOrder").Checked,
            Find(Of TextBox)(form, "folderToSave").Text, Find(Of TextBox)(form, "fileName").Text)
    End Function

    <Fact>
    Public Sub StartOpensForm1WithDefaultsAndQuitEndsTheProgram()
        ' Removing the settings file makes the start show built-in defaults.
        IO.File.Delete(SettingsFile())
        Dim title As String = Nothing, shown As String = Nothing
        ' Invoke does not return until the program ends, so this timer ticks inside that run,
        ' reads the main window once it is visible and quits it; Invoke returning then shows that
        ' quitting ends the program.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim main As Form = Application.OpenForms.OfType(Of YBDL.Form1).FirstOrDefault()
                If main Is Nothing OrElse Not main.Visible Then Return
                timer.Stop()
                title = main.Text
                shown = Values(main)
                Quit(main)
            End Sub
        timer.Start()
        GetType(YBDL.Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        timer.Dispose()
        Assert.Equal("Yahoo!掲示板ダウンロード <20080724-20090221>", title)
        ' Defaults: all messages, range boxes disabled, empty URL, range 1 to 99, 100 a file, not
        ' reversed, the Desktop folder and the file name Yahoo!BBS.
        Assert.Equal("True|False|False||1|99|100|False|" & Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "|Yahoo!BBS", shown)
    End Sub

    <Fact>
    Public Sub SettingsFileValuesAreShown()
        ' ShowForm1 writes these name:value lines as UTF-16; the unknown key is expected to be
        ' ignored and the folder kept exactly as written.
        Dim form As Form = ShowForm1("URL:http://a.yahoo.co.jp/bbs?.mm=x", "saveAllText:False", "saveRange:True", "rangeStart:5",
            "rangeEnd:7", "limitNumber:3", "reverseOrder:True", "folderToSave:/tmp/x\", "fileName:log", "unknown:1")
        Assert.Equal("False|True|True|http://a.yahoo.co.jp/bbs?.mm=x|5|7|3|True|/tmp/x\|log", Values(form))
        Quit(form)
    End Sub

    <Fact>
    Public Sub RadioButtonsSwitchTheRangeBoxes()
        Dim form As Form = ShowForm1()
        Find(Of RadioButton)(form, "saveRange").PerformClick()
        Assert.True(Find(Of TextBox)(form, "rangeStart").Enabled And Find(Of TextBox)(form, "rangeEnd").Enabled)
        Find(Of RadioButton)(form, "saveAllText").PerformClick()
        Assert.False(Find(Of TextBox)(form, "rangeStart").Enabled Or Find(Of TextBox)(form, "rangeEnd").Enabled)
        Quit(form)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowIsRefused()
        Dim form As Form = ShowForm1()
        ' Closing the window shows a message and leaves the form open; only the quit button
        ' disposes it.
        Dim seen As List(Of String) = Answering(Sub() form.Close(), "OK")
        Assert.Equal({"終了ボタンで閉じてください。"}, seen)
        Assert.True(form.Visible And Not form.IsDisposed)
        Quit(form)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub MistakesAreShownAndNothingIsDownloaded()
        Dim form As Form = ShowForm1()
        Dim folder As String = NewFolder()
        ' Each case first sets every box to a valid value and then overrides one, so only that
        ' box's check can fail; a non-Yahoo host, a blank name and a "?" in the name must each be
        ' refused.
        Dim cases As New List(Of Tuple(Of String, String, String)) From {
            Tuple.Create("URL", "", "Yahoo!掲示板のURLを指定してください。"),
            Tuple.Create("URL", "http://example.com/bbs?.mm=x", "Yahoo!掲示板のURLを指定してください。"),
            Tuple.Create("rangeStart", "a", "「指定 No. のメッセージ」 の開始 No. を半角数字で指定してください。"),
            Tuple.Create("rangeEnd", "b", "「指定 No. のメッセージ」 の終了 No. を半角数字で指定してください。"),
            Tuple.Create("rangeStart", "0", "「指定 No. のメッセージ」 の開始 No. には 1 以上を指定してください。"),
            Tuple.Create("limitNumber", "x", "１つのダウンロードファイルに格納するメッセージ数の上限を半角数字で指定してください。"),
            Tuple.Create("limitNumber", "0", "１つのダウンロードファイルに格納するメッセージ数は 1 以上を指定してください。"),
            Tuple.Create("fileName", " ", "保存ファイル名を指定してください。"),
            Tuple.Create("fileName", "a?b", "以下の記号はファイル名に使えません。" & vbCrLf & vbCrLf & "\ / : * ? < > |")}
        For Each c In cases
            Find(Of TextBox)(form, "URL").Text = "http://messages.yahoo.co.jp/bbs?.mm=sample_board"
            Find(Of RadioButton)(form, "saveRange").Checked = True
            ' Splitting at the first colon keeps any later colon in a value, such as one in a
            ' folder path.
            For Each box In {"rangeStart:1", "rangeEnd:2", "limitNumber:10", "folderToSave:" & folder, "fileName:f", c.Item1 & ":" & c.Item2}
                Find(Of TextBox)(form, box.Split(":"c)(0)).Text = box.Substring(box.IndexOf(":") + 1)
            Next
            Assert.Equal({c.Item3}, Answering(Sub() Find(Of Button)(form, "executeButton").PerformClick(), "OK"))
        Next
        ' None of the refused runs may write anything into the folder.
        Assert.Empty(IO.Directory.GetFileSystemEntries(folder))

        ' A range given backwards is swapped before the later checks.
        Find(Of TextBox)(form, "rangeStart").Text = "20"
        Find(Of TextBox)(form, "rangeEnd").Text = "3"
        Find(Of TextBox)(form, "limitNumber").Text = "x"
        Answering(Sub() Find(Of Button)(form, "executeButton").PerformClick(), "OK")
        Assert.Equal("3-20", Find(Of TextBox)(form, "rangeStart").Text & "-" & Find(Of TextBox)(form, "rangeEnd").Text)
        Quit(form)
    End Sub

    <Fact>
    Public Sub BrowseOpensAtTheFolderInTheBoxAndOkTakesTheChosenFolder()
        Dim form As Form = ShowForm1()
        Dim folder As String = NewFolder()
        Dim box As TextBox = Find(Of TextBox)(form, "folderToSave")
        box.Text = folder
        Dim openedAt As String = Nothing
        Dim choosePersonal As Action(Of Form) =
            Sub(dialog)
                ' Reads the dialog's private "owner" field to reach the FolderBrowserDialog and
                ' the path it was opened at.
                Dim owner As Object = dialog.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog)
                openedAt = CType(owner, FolderBrowserDialog).SelectedPath
                Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).First()
                tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "Personal://")
                dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        Answering(Sub() Find(Of Button)(form, "browseButton").PerformClick(), choosePersonal)
        Assert.Equal(folder, openedAt)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), box.Text)

        box.Text = folder
        ' Cancel leaves the box with the folder it had.
        Answering(Sub() Find(Of Button)(form, "browseButton").PerformClick(), "Cancel")
        Assert.Equal(folder, box.Text)
        Quit(form)
    End Sub

    <Fact>
    Public Sub DroppedFolderGoesIntoTheBoxAndDroppedFileDoesNot()
        Dim form As Form = ShowForm1()
        Dim box As TextBox = Find(Of TextBox)(form, "folderToSave")
        Dim folder As String = NewFolder()
        Dim file As String = IO.Path.Combine(folder, "a.txt")
        IO.File.WriteAllText(file, "a")
        For Each dropped In {folder, file}
            ' Each drop carries one path as FileDrop data; the protected OnDragEnter and
            ' OnDragDrop are called through reflection in that order.
            Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {dropped}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
            For Each handler In {"OnDragEnter", "OnDragDrop"}
                GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {e})
            Next
            ' Both drops are accepted as a copy, yet only the folder ends up in the box, so the
            ' dropped file leaves it unchanged.
            Assert.Equal(DragDropEffects.Copy, e.Effect)
        Next
        Assert.Equal(folder, box.Text)
        Quit(form)
    End Sub

End Class
