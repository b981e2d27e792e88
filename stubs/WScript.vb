' Stand-in for Windows Script Host's WScript.Shell: CreateObject("WScript.Shell") makes this class.
' Its shortcuts are saved as plain text files holding their four fields.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly strPath As String
    Public TargetPath As String
    Public WorkingDirectory As String
    Public Description As String
    Public Arguments As String

    Friend Sub New(path As String)
        strPath = path
    End Sub

    Public Sub Save()
        IO.File.WriteAllLines(strPath, {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory,
                                        "Description=" & Description, "Arguments=" & Arguments})
    End Sub
End Class
