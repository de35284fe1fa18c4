' Stand-in for the Windows shell's browser windows: the SHDocVw interop assembly (Internet
' Explorer) and the COM object "Shell.Application", neither of which exists off Windows.
' The open browser windows are read from the plain text file that the environment variable
' SHELL_WINDOWS names, one window a line: URL, a tab, title. Unset or missing: no window.

Public Class InternetExplorer
    Public Property LocationURL As String
    Public Property LocationName As String
End Class

<Runtime.InteropServices.ProgId("Shell.Application")>
Public Class ShellApplication
    Public Function Windows() As List(Of InternetExplorer)
        Dim list As New List(Of InternetExplorer)
        Dim listFile As String = Environment.GetEnvironmentVariable("SHELL_WINDOWS")
        If listFile = "" OrElse Not IO.File.Exists(listFile) Then Return list
        For Each line As String In IO.File.ReadAllLines(listFile)
            Dim fields() As String = line.Split(ControlChars.Tab)
            If fields.Length = 2 Then
                list.Add(New InternetExplorer With {.LocationURL = fields(0), .LocationName = fields(1)})
            End If
        Next
        Return list
    End Function
End Class
