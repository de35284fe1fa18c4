''' <summary>
''' Helpers for forms: a tmp path beside the executable, and a folder picker that fills a TextBox.
''' </summary>
Module Module1

    ''実行ファイルと同じパス、ファイル名のtmpファイルパスを取得
    Friend Function getTempFile() As String
        ' Swaps the last three characters for "tmp", so "C:\app\tool.exe" becomes
        ' "C:\app\tool.tmp".
        Return System.Windows.Forms.Application.ExecutablePath.Remove(System.Windows.Forms.Application.ExecutablePath.Length - 3, 3) & "tmp"
    End Function

    Friend Sub フォルダ参照(ByVal frm As Form, ByVal targetFolder As TextBox)
        Dim fd As New System.Windows.Forms.FolderBrowserDialog
        fd.Description = "フォルダを指定してください。"
        fd.RootFolder = Environment.SpecialFolder.Desktop
        ' The dialog starts at the TextBox folder if it exists, else at the desktop.
        If (IO.Directory.Exists(targetFolder.Text)) Then
            fd.SelectedPath = targetFolder.Text
        Else
            fd.SelectedPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If
        fd.ShowNewFolderButton = False
        ' Only OK writes back; Cancel leaves the TextBox unchanged.
        If fd.ShowDialog(frm) = Windows.Forms.DialogResult.OK Then
            targetFolder.Text = fd.SelectedPath
        End If
    End Sub

End Module
