Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>Drives YBDL's windows as a user would.</summary>
Friend Module Helpers

    Private boardPort As Integer = 0

    ''' <summary>Starts the board stand-in with its sample board once, and points the program at it.</summary>
    Friend Sub UseBoard()
        If boardPort = 0 Then
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            boardPort = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim data As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Helpers).Assembly.Location), "sample-board.txt")
            Dim server As New Threading.Thread(Sub() BoardServer.BoardServer.Serve(listener, data)) With {.IsBackground = True}
            server.Start()
        End If
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", boardPort)
    End Sub

    ''' <summary>The settings file, which YBDL keeps beside the running program.</summary>
    Friend Function SettingsFile() As String
        Return Application.ExecutablePath.Remove(Application.ExecutablePath.Length - 3) & "tmp"
    End Function

    ''' <summary>A new Form1 on screen, after the settings file is removed (or written from lines).</summary>
    Friend Function ShowForm1(ParamArray settings() As String) As YBDL.Form1
        IO.File.Delete(SettingsFile())
        If settings.Length > 0 Then IO.File.WriteAllLines(SettingsFile(), settings, Text.Encoding.Unicode)
        Dim form As New YBDL.Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Friend Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Friend Sub Quit(ByVal form As Form)
        If Not form.IsDisposed Then Find(Of Button)(form, "quitButton").PerformClick()
    End Sub

    Friend Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ybdl-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Runs action while a timer answers each modal window that opens, in turn, with the next
    ''' reply: a button's caption to click, or an Action(Of Form) for anything else. Returns what
    ''' each window said: a message box's text, else the texts of its labels, else its title.
    ''' </summary>
    Friend Function Answering(ByVal action As Action, ParamArray replies() As Object) As List(Of String)
        Dim seen As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                answered.RemoveWhere(Function(f) Not f.Visible)
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not f.Modal OrElse Not f.Visible OrElse answered.Contains(f) Then Continue For
                    answered.Add(f)
                    Dim textField As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    Dim labels As String = String.Join(vbLf, f.Controls.OfType(Of Label).Select(Function(l) l.Text))
                    seen.Add(If(textField IsNot Nothing, CStr(textField.GetValue(f)), If(labels <> "", labels, f.Text)))
                    Dim reply As Object = If(seen.Count <= replies.Length, replies(seen.Count - 1), Nothing)
                    If TypeOf reply Is String Then
                        f.Controls.OfType(Of Button).First(Function(b) b.Text = CStr(reply)).PerformClick()
                    ElseIf reply IsNot Nothing Then
                        CType(reply, Action(Of Form))(f)
                    Else
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

End Module
