' Stand-in for the Windows shell object (ProgId "WScript.Shell") that the setup wizard asks for
' through CreateObject to make its shortcuts. There is no COM here: CreateObject finds this class
' by its ProgId in the DLL beside the program. It holds only what the wizard calls, and a
' shortcut is saved as a text file of its values, not in the Windows shortcut format.
Namespace WScriptShell

<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(path As String) As WshShortcut
        Return New WshShortcut With {.FullName = path}
    End Function
End Class

Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String
    Public Property Description As String
    Public Property IconLocation As String
    Public Property WorkingDirectory As String

    Public Sub Save()
        IO.File.WriteAllLines(FullName, {
            "[Shortcut]",
            "TargetPath=" & TargetPath,
            "Description=" & Description,
            "IconLocation=" & IconLocation,
            "WorkingDirectory=" & WorkingDirectory})
    End Sub
End Class

End Namespace
