' Downloads the messages of a web message board thread and saves them as one or more HTML files. A
' click on the execute button runs the whole job. It validates the dialog and saves the settings
' to a temp file, which readOptions loads again at startup. It then fetches the board pages to
' learn the newest message number and its URL, and loops over the message numbers. For each number
' it fetches the page, cuts out the main topic block and rewrites its links, then appends it to an
' output file that is rolled over every limitNumber messages. gAbort and gOverwrite are reset at
' the start of each run and are shared with the abort button and the overwrite prompt.
Imports System.Text
Imports System.Threading

Imports SHDocVw

Public Class Form1
    ''' <summary>
    ''' Set by abortButton_Click and polled once per message, right after DoEvents, so an abort
    ''' takes effect only after the current message has been written.
    ''' </summary>
    Private gAbort As Boolean = False
    ''' <summary>
    ''' Becomes True when the user answers Ignore in the overwrite dialog, so later files in the
    ''' same run are overwritten without asking; reset at the start of every run.
    ''' </summary>
    Private gOverwrite As Boolean = False

    ''' <summary>
    ''' Every close request is cancelled, so the window can only go away through quitButton, which
    ''' disposes the form instead of closing it.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MsgBox("終了ボタンで閉じてください。", MsgBoxStyle.Exclamation, msgBoxTitle())
        e.Cancel = True
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Yahoo!掲示板ダウンロード <20080724-20090221>"
        readOptions()
    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows a message and returns False. Passing checks
    ''' can also change the dialog: they may swap the range, append a backslash to the folder and
    ''' create the folder.
    ''' </summary>
    Private Function ダイアログの設定チェック() As Boolean

        If URL.Text.Trim = "" Then
            MsgBox("Yahoo!掲示板のURLを指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If
        If Not isYahooBBSurl(URL.Text) Then
            MsgBox("Yahoo!掲示板のURLを指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If

        If saveRange.Checked Then
            If Not IsNumeric(rangeStart.Text) Then
                MsgBox("「指定 No. のメッセージ」 の開始 No. を半角数字で指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
                Return False
            End If
            If Not IsNumeric(rangeEnd.Text) Then
                MsgBox("「指定 No. のメッセージ」 の終了 No. を半角数字で指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
                Return False
            End If
            ' Text is compared with a number through implicit conversion to Double; the IsNumeric
            ' checks above ensure the conversion succeeds.
            If rangeStart.Text <= 0 Then
                MsgBox("「指定 No. のメッセージ」 の開始 No. には 1 以上を指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
                Return False
            End If
            If rangeEnd.Text <= 0 Then
                MsgBox("「指定 No. のメッセージ」 の終了 No. には 1 以上を指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
                Return False
            End If
        End If

        ' Reversed bounds are swapped rather than rejected, e.g. start 50 and end 10 become 10 and
        ' 50; Val turns non-numeric text into 0, and this runs even when range mode is off.
        If Val(rangeStart.Text) > Val(rangeEnd.Text) Then
            Dim bufText As String = rangeStart.Text
            rangeStart.Text = rangeEnd.Text
            rangeEnd.Text = bufText
        End If

        If Not IsNumeric(limitNumber.Text) Then
            MsgBox("１つのダウンロードファイルに格納するメッセージ数の上限を半角数字で指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If
        If limitNumber.Text <= 0 Then
            MsgBox("１つのダウンロードファイルに格納するメッセージ数は 1 以上を指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If

        If folderToSave.Text.Trim = "" Then
            MsgBox("保存先フォルダを指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If
        ' The trailing backslash is needed because output paths are built by plain concatenation
        ' of folder, file name, number and ".html".
        If Not folderToSave.Text.EndsWith("\") Then
            folderToSave.Text = folderToSave.Text & "\"
        End If
        If Not IO.Directory.Exists(folderToSave.Text) Then
            Dim bufResult As DialogResult = MsgBox("存在しない保存先フォルダです。作成しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, msgBoxTitle())
            If bufResult = Windows.Forms.DialogResult.Yes Then
                Try
                    IO.Directory.CreateDirectory(folderToSave.Text)
                Catch ex As Exception
                    MsgBox("保存先フォルダの作成に失敗しました。", MsgBoxStyle.Critical, msgBoxTitle())
                    Return False
                End Try
            Else
                Return False
            End If
        End If

        If fileName.Text.Trim = "" Then
            MsgBox("保存ファイル名を指定してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If
        ' Rejects the characters Windows forbids in file names, since the name becomes the prefix
        ' of every output file.
        If System.Text.RegularExpressions.Regex.IsMatch(fileName.Text, "[\\/:\*\?<>\|]") Then
            MsgBox("以下の記号はファイル名に使えません。" & vbCrLf & vbCrLf & "\ / : * ? < > |", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes one "key:value" line per setting in UTF-16; readOptions parses exactly these keys,
    ''' and check boxes are stored as True or False.
    ''' </summary>
    Private Function saveOptions() As Boolean
        Dim tempFile As String = getTempFile()
        Dim sw As IO.StreamWriter
        Try
            sw = New IO.StreamWriter(tempFile, False, Encoding.GetEncoding("utf-16"))
        Catch ex As Exception
            MsgBox("以下のファイルのオープンに失敗しました。" & vbCrLf & tempFile & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, msgBoxTitle())
            saveOptions = False
            Exit Function
        End Try
        sw.WriteLine("URL:" & URL.Text)
        sw.WriteLine("saveAllText:" & saveAllText.Checked)
        sw.WriteLine("saveRange:" & saveRange.Checked)
        sw.WriteLine("rangeStart:" & rangeStart.Text)
        sw.WriteLine("rangeEnd:" & rangeEnd.Text)
        sw.WriteLine("limitNumber:" & limitNumber.Text)
        sw.WriteLine("reverseOrder:" & reverseOrder.Checked)
        sw.WriteLine("folderToSave:" & folderToSave.Text)
        sw.WriteLine("fileName:" & fileName.Text)
        sw.Close()
        Return True
    End Function
    ''' <summary>
    ''' Defaults are assigned first, so a missing settings file or a missing key leaves the default
    ''' in place.
    ''' </summary>
    Private Function readOptions() As Boolean
        saveAllText.Checked = True
        rangeStart.Text = "1"
        rangeEnd.Text = "99"
        limitNumber.Text = "100"
        folderToSave.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        fileName.Text = "Yahoo!BBS"

        Dim tempFile As String = getTempFile()
        If Not IO.File.Exists(tempFile) Then
            Return True
        End If

        Dim sr As IO.StreamReader
        Try
            sr = New IO.StreamReader(tempFile, Encoding.GetEncoding("utf-16"))
        Catch ex As Exception
            MsgBox("以下のファイルのオープンに失敗しました。" & vbCrLf & tempFile & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End Try
        Dim line As String = sr.ReadLine()
        Dim Pos As Integer
        While line IsNot Nothing
            Pos = line.IndexOf(":")
            If Pos >= 0 Then
                If line.Substring(0, Pos + 1) = "URL:" Then
                    URL.Text = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "saveAllText:" Then
                    ' The stored text "True" or "False" is converted implicitly to Boolean.
                    saveAllText.Checked = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "saveRange:" Then
                    saveRange.Checked = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "rangeStart:" Then
                    rangeStart.Text = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "rangeEnd:" Then
                    rangeEnd.Text = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "limitNumber:" Then
                    limitNumber.Text = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "reverseOrder:" Then
                    reverseOrder.Checked = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "folderToSave:" Then
                    folderToSave.Text = line.Substring(Pos + 1)
                ElseIf line.Substring(0, Pos + 1) = "fileName:" Then
                    fileName.Text = line.Substring(Pos + 1)
                End If
            End If
            line = sr.ReadLine()
        End While
        sr.Close()

        Return True

    End Function

    ''' <summary>
    ''' Downloads the page and decodes it as EUC-JP, returning the text through the ByRef argument.
    ''' </summary>
    Private Sub HTMLソースを取得(ByVal theURL As String, ByRef theSource As String)
        Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(theURL)
        Try
            Dim res As System.Net.WebResponse = req.GetResponse()
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("euc-jp")
            Dim stream As System.IO.Stream = res.GetResponseStream()
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(stream, enc)
            theSource = sr.ReadToEnd()
            sr.Close()
        Catch ex As Exception
            ' An HTTP error or a dropped connection gives an empty source, which the callers report
            ' as a failed page or message.
            theSource = ""
        End Try
    End Sub
    Private Sub 調査のために保存(ByVal theSource As String)
        Dim tempFile As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\")) & "\調査.html"
        IO.File.WriteAllText(tempFile, theSource)
    End Sub
    ''' <summary>
    ''' Works in two hops. It fetches the user's URL and follows the first bold link to a /bbs?.mm=
    ''' page. On that page the first table row holding a number and a link gives the last message
    ''' number and URL. Relative hrefs are made absolute with urlRoot.
    ''' </summary>
    Private Function 最後のメッセージのNoとURLを取得(ByVal urlRoot As String, ByRef theNo As Integer, ByRef theURL As String) As Boolean
        theURL = URL.Text
        Dim theSource As String = ""
        Dim theMatch As System.Text.RegularExpressions.Match
        HTMLソースを取得(theURL, theSource)
        theMatch = System.Text.RegularExpressions.Regex.Match(theSource, "<a href=""(/bbs\?\.mm=[^""]+)""><b>[^<>]+</b></a>")
        If theMatch.Success Then
            theURL = urlRoot & theMatch.Groups(1).ToString
            HTMLソースを取得(theURL, theSource)
        Else
            MsgBox("初期画面のソースの取得に失敗しました。", MsgBoxStyle.Exclamation, "")
            Return False
        End If
        '<tr><td align=center><font size=-1>1220</font></td><td><a href="/bbs?.mm=IP&mhd=PRO&mid=1220">
        theMatch = System.Text.RegularExpressions.Regex.Match(theSource, "<tr><td align=center><font size=-1>([0-9]+)</font></td><td><a href=""([^""]+)"">")
        If theMatch.Success Then
            ' CInt is applied only to the digits captured by [0-9]+, so it cannot fail on format.
            theNo = CInt(theMatch.Groups(1).ToString)
            theURL = urlRoot & theMatch.Groups(2).ToString
            Return True
        Else
            MsgBox("最後のメッセージの No. と URL を取得できませんでした。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return False
        End If
    End Function
    Private Function URLルートを取得() As String
        Dim theMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(URL.Text, "https?://[^/]+")
        If Not theMatch.Success Then
            MsgBox("「掲示板のURL」が不正です。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return ""
        End If
        Return theMatch.ToString
    End Function

    ''' <summary>
    ''' Computes a ceiling division of the message count by limitNumber. For example, last message
    ''' 250 with limit 100 gives 250 Mod 100 = 50, so 250 \ 100 + 1 = 3 files. In range mode, 10 to
    ''' 500 with last 250 gives Min(500,250) - 10 + 1 = 241 messages, so again 3 files.
    ''' </summary>
    Private Function 作成されるファイル数を取得(ByVal lastArticleNo As Integer) As Integer
        Dim fileNumWillBe As Integer = 0
        If saveAllText.Checked Then
            If lastArticleNo <= limitNumber.Text Then
                fileNumWillBe = 1
            Else
                If lastArticleNo Mod limitNumber.Text = 0 Then
                    fileNumWillBe = CInt(lastArticleNo \ limitNumber.Text)
                Else
                    fileNumWillBe = CInt(lastArticleNo \ limitNumber.Text + 1)
                End If
            End If
        ElseIf saveRange.Checked Then
            Dim bufMsgNumWillBe As Integer = Math.Min(CInt(rangeEnd.Text), lastArticleNo) - rangeStart.Text + 1
            If bufMsgNumWillBe <= limitNumber.Text Then
                fileNumWillBe = 1
            Else
                If bufMsgNumWillBe Mod limitNumber.Text = 0 Then
                    fileNumWillBe = CInt(bufMsgNumWillBe \ limitNumber.Text)
                Else
                    fileNumWillBe = CInt(bufMsgNumWillBe \ limitNumber.Text + 1)
                End If
            End If
        Else
            ' With neither mode checked, the process ends with exit code 1.
            MsgBox("!!!", MsgBoxStyle.Critical, msgBoxTitle())
            Environment.Exit(1)
        End If
        Return fileNumWillBe
    End Function

    ''' <summary>
    ''' Left-pads the file number with zeros to the digit count of the total, e.g. file 3 of 12
    ''' gives "03"; with a one-digit total there is no padding.
    ''' </summary>
    Private Function ファイルの連番(ByVal fileNo As Integer, ByVal fileNumWillBe As Integer) As String
        Dim bufFileNo As String = fileNo.ToString
        For k As Integer = 1 To fileNumWillBe.ToString.Length - fileNo.ToString.Length
            bufFileNo = "0" & bufFileNo
        Next
        Return bufFileNo
    End Function

    ''' <summary>
    ''' Everything except the progress bar and the abort button is disabled, so abort stays
    ''' clickable when the download loop calls DoEvents.
    ''' </summary>
    Private Sub ダイアログを処理実行中の状態にする()
        For Each x As Control In Me.Controls
            If x.Name <> "progressBar" And x.Name <> "abortButton" Then
                x.Enabled = False
            End If
        Next
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Double buffering and suspended layout around re-enabling every control reduce flicker; the
    ''' progress bar is also reset here.
    ''' </summary>
    Private Sub ダイアログを処理終了の状態にする()
        Me.DoubleBuffered = True
        Me.SuspendLayout()
        progressBar.Value = 0
        For Each x As Control In Me.Controls
            x.Enabled = True
        Next
        Me.ResumeLayout()
        Me.DoubleBuffered = False
    End Sub

    ''' <summary>
    ''' Runs a complete download. Every early return goes through the finished state so the dialog
    ''' is re-enabled.
    ''' </summary>
    Private Sub executeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles executeButton.Click

        gAbort = False
        gOverwrite = False

        ダイアログを処理実行中の状態にする()

        If Not ダイアログの設定チェック() Then
            ダイアログを処理終了の状態にする()
            Return
        End If

        ' Settings are saved before any network access, so they are remembered even if fetching
        ' fails; the return value is not checked.
        saveOptions()

        Dim urlRoot As String = URLルートを取得()
        If urlRoot = "" Then
            ダイアログを処理終了の状態にする()
            Return
        End If

        Dim lastArticleNo As Integer = 0
        Dim lastArticleURL As String = ""
        If Not 最後のメッセージのNoとURLを取得(urlRoot, lastArticleNo, lastArticleURL) Then
            ダイアログを処理終了の状態にする()
            Return
        End If

        ' The file count fixes both whether output names get a number and how wide that number is
        ' zero-padded.
        Dim fileNumWillBe As Integer = 作成されるファイル数を取得(lastArticleNo)

        ' Drops the trailing number after "&mid=" so message numbers can be appended, e.g.
        ' "...&mid=1220" becomes "...&mid="; a URL without that ending stays unchanged.
        Dim urlBase As String = System.Text.RegularExpressions.Regex.Replace(lastArticleURL, "(&mid=)[0-9]+$", "$1")

        Dim fromNo, toNo, step_No As Integer

        If saveAllText.Checked Then
            fromNo = 1
            toNo = lastArticleNo
        ElseIf saveRange.Checked Then
            fromNo = rangeStart.Text
            toNo = rangeEnd.Text
            ' The requested end is clamped to the newest message found.
            If toNo > lastArticleNo Then toNo = lastArticleNo
        Else
            MsgBox("!!", MsgBoxStyle.OkOnly)
            Environment.Exit(1)
        End If
        progressBar.Maximum = toNo

        ' When reverseOrder is checked the loop runs upward with step 1. Otherwise the bounds are
        ' swapped and it counts down, e.g. range 10 to 20 is fetched as 20, 19, …, 10.
        If reverseOrder.Checked Then
            step_No = 1
        Else
            Dim bufNo As Integer = fromNo
            fromNo = toNo
            toNo = bufNo
            step_No = -1
        End If

        '-- 取得&保存
        Dim sourceHTML As String = ""
        progressBar.Value = 0
        Dim fileNo As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        ' The first file is opened before the loop; fileNo is passed ByRef and incremented inside,
        ' so it numbers the files 1, 2, ….
        sw = 保存ファイルの新規オープン(fileNo, fileNumWillBe)
        If sw Is Nothing Then
            ダイアログを処理終了の状態にする()
            Return
        End If
        sw.WriteLine("<html><body>")
        Dim gotMsgCount As Integer = 0
        For msgNo As Integer = fromNo To toNo Step step_No
            ' Nothing here means the previous file was closed on reaching the limit, so the next
            ' numbered file is opened and the per-file count restarts.
            If sw Is Nothing Then
                gotMsgCount = 0
                sw = 保存ファイルの新規オープン(fileNo, fileNumWillBe)
                If sw Is Nothing Then
                    ダイアログを処理終了の状態にする()
                    Return
                End If
                sw.WriteLine("<html><body>")
            End If

            ' A failed download leaves an empty source, which fails the match below and produces
            ' the red placeholder entry.
            HTMLソースを取得(urlBase & msgNo, sourceHTML)

            ' Singleline lets . cross newlines, and the lazy .+? stops at the first closing
            ' marker.
            Dim theMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sourceHTML, "<!--// MAIN TOPIC -->.+?<!--// /MAIN TOPIC -->", System.Text.RegularExpressions.RegexOptions.Singleline)
            If theMatch.Success Then
                Dim bufString As String = theMatch.ToString
                ' Order matters: scripts are removed and noscript content is unwrapped first.
                ' Root-relative board links are then made absolute, and finally every anchor gets
                ' target="_blank".
                bufString = System.Text.RegularExpressions.Regex.Replace(bufString, "<script [^<>]+></script>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                bufString = System.Text.RegularExpressions.Regex.Replace(bufString, "<noscript>(.+?)</noscript>", "$1", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                bufString = System.Text.RegularExpressions.Regex.Replace(bufString, "<a href=""/bbs", "<a href=""" & urlRoot & "/bbs", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                bufString = System.Text.RegularExpressions.Regex.Replace(bufString, "(<a href=[^<>]+)>", "$1 target=""_blank"">", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sw.WriteLine(bufString)
            Else
                sw.WriteLine("<table cellpadding=5 bgcolor=""eeeecc"" border=1 bordercolor=""000000"" cellpadding=1 cellspacing=0 width=""100%"">")
                sw.WriteLine("<tr><td><div style=""color:red"">No." & msgNo & " の取得に失敗しました。削除されている可能性があります。</div></td></tr>")
                sw.WriteLine("</table>")
            End If

            ' Placeholders count toward the per-file limit just like fetched messages.
            gotMsgCount = gotMsgCount + 1

            ' Adds a 300 ms pause before each message fetch, which also spaces out the requests to
            ' the server.
            Thread.Sleep(300)

            progressBar.Value = progressBar.Value + 1
            progressBar.Refresh()

            ' With limit 100 the file is closed after its 100th entry. If the last message lands
            ' exactly on the limit, the loop ends without opening an empty file.
            If gotMsgCount >= limitNumber.Text Then
                sw.WriteLine("</body></html>")
                sw.Close()
                sw = Nothing
            End If

            ' DoEvents lets a pending abort click run, and gAbort is tested immediately
            ' afterwards.
            System.Windows.Forms.Application.DoEvents()
            If gAbort Then Exit For

        Next

        ' Closes a partly filled last file, including after an abort, so it still ends with
        ' closing tags.
        If sw IsNot Nothing Then
            sw.WriteLine("</body></html>")
            sw.Close()
            sw = Nothing
        End If

        If gAbort Then
            MsgBox("中断しました。", MsgBoxStyle.OkOnly, msgBoxTitle())
        Else
            MsgBox("終了しました。", MsgBoxStyle.OkOnly, msgBoxTitle())
        End If
        progressBar.Value = 0
        ダイアログを処理終了の状態にする()

    End Sub

    ''' <summary>
    ''' A single expected file gets no number suffix. Nothing is returned when the user cancels or
    ''' the file cannot be opened, and the caller then ends the run.
    ''' </summary>
    Private Function 保存ファイルの新規オープン(ByRef fileNo As Integer, ByVal fileNumWillBe As Integer) As IO.StreamWriter
        fileNo = fileNo + 1
        Dim bufFileNo As String = ""
        Dim sFileName As String = ""
        If fileNumWillBe = 1 Then
            sFileName = folderToSave.Text & fileName.Text & ".html"
        Else
            bufFileNo = ファイルの連番(fileNo, fileNumWillBe)
            sFileName = folderToSave.Text & fileName.Text & bufFileNo & ".html"
        End If

        ' In the overwrite prompt, OK overwrites this file only, Cancel stops the run, and Ignore
        ' overwrites this file and every later one in the run.
        If Not gOverwrite AndAlso IO.File.Exists(sFileName) Then
            Dialog2.Text = msgBoxTitle()
            Dialog2.Label1.Text = "以下のファイルを上書きしようとしています。" & vbCrLf & vbCrLf & sFileName
            Dim bufResult As DialogResult = Dialog2.ShowDialog()
            Application.DoEvents()
            If bufResult = Windows.Forms.DialogResult.OK Then
                '-- 何もしない
            ElseIf bufResult = Windows.Forms.DialogResult.Cancel Then
                Return Nothing
            ElseIf bufResult = Windows.Forms.DialogResult.Ignore Then
                gOverwrite = True
            Else
                MsgBox("!!!")
                Return Nothing
            End If
        End If

        Dim sw As IO.StreamWriter = Nothing
        Try
            ' Output uses EUC-JP, the same encoding used to decode the downloaded pages.
            sw = New IO.StreamWriter(sFileName, False, Encoding.GetEncoding("euc-jp"))
            Return sw
        Catch ex As Exception
            MsgBox("以下の出力ファイルのオープンに失敗しました。処理を中断します。" & vbCrLf & vbCrLf & sFileName & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, msgBoxTitle())
            Return Nothing
        End Try
    End Function

    Private Sub quitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quitButton.Click
        ' Dispose is used because a normal close raises FormClosing, which always cancels.
        Dispose()
    End Sub
    ''' <summary>
    ''' The range boxes are editable only while saveAllText is unchecked.
    ''' </summary>
    Private Sub saveAllText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveAllText.CheckedChanged
        If saveAllText.Checked Then
            rangeStart.Enabled = False
            rangeEnd.Enabled = False
        Else
            rangeStart.Enabled = True
            rangeEnd.Enabled = True
        End If
    End Sub
    Private Function isYahooBBSurl(ByVal theURL As String) As Boolean
        If System.Text.RegularExpressions.Regex.IsMatch(theURL, "\.yahoo\.co\.jp/bbs(\?|$)", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Walks the shell's open windows through late binding and collects the title and URL of those
    ''' on board pages. With none it shows a message, with one it fills the URL directly, and with
    ''' several it lets the user pick a title from Dialog1.
    ''' </summary>
    Private Sub getURLfromIE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getURLfromIE.Click

        Dim bufNameList As New ArrayList
        Dim bufUrlList As New ArrayList

        Dim app As Object = CreateObject("Shell.Application")
        Dim ie As InternetExplorer
        Dim win As Object = app.Windows
        For Each ie In win
            If isYahooBBSurl(ie.LocationURL) Then
                bufNameList.Add(ie.LocationName)
                bufUrlList.Add(ie.LocationURL)
            End If
        Next

        If bufUrlList.Count = 0 Then
            MsgBox("Yahoo!掲示板の URL を取得できませんでした。" & vbCrLf & vbCrLf & "IE で Yahoo の掲示板を開いてから再試行してください。", MsgBoxStyle.Exclamation, msgBoxTitle())
            Return
        End If

        If bufUrlList.Count = 1 Then
            URL.Text = bufUrlList(0)
            Return
        End If

        ' Names and URLs were added in the same order, so the selected list index also indexes
        ' bufUrlList.
        Dialog1.ListBox1.Items.AddRange(bufNameList.ToArray())
        Dialog1.ListBox1.SelectedIndex = 0
        If Dialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            URL.Text = bufUrlList(Dialog1.ListBox1.SelectedIndex)
        End If
        Dialog1.Dispose()

    End Sub
    Private Sub browseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseButton.Click
        フォルダ参照(Me, folderToSave)
    End Sub

    ''' <summary>
    ''' The form caption wrapped in asterisks serves as the title of every message box.
    ''' </summary>
    Private Function msgBoxTitle() As String
        Return "* " & Me.Text & " *"
    End Function

    Private Sub abortButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles abortButton.Click
        gAbort = True
    End Sub

    ''' <summary>
    ''' Only file-drop data is accepted, shown as a copy.
    ''' </summary>
    Private Sub folderToSave_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles folderToSave.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Only the first dropped item is used, and only if it is an existing directory; dropped files
    ''' are ignored.
    ''' </summary>
    Private Sub folderToSave_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles folderToSave.DragDrop
        Dim fileList As Object = e.Data.GetData(DataFormats.FileDrop)
        Dim file As String = fileList(0)
        If IO.Directory.Exists(file) Then
            folderToSave.Text = file
        End If
    End Sub
End Class
