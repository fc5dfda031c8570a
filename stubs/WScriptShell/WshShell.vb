Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the Windows Script Host's WScript.Shell COM object, which cannot be had here.
''' CreateObject("WScript.Shell") finds this class by its ProgId when this library lies beside the
''' program. Only the members ShortcutUTIL calls: a shortcut is saved as a small text file (a
''' desktop entry that starts the target under Mono) at the shortcut's path.
''' </summary>
<ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(strPathLink As String) As WshShortcut
        Return New WshShortcut(strPathLink)
    End Function
End Class

Public Class WshShortcut
    Public ReadOnly Property FullName As String
    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property WindowStyle As Integer = 1
    Public Property IconLocation As String = ""

    Public Sub New(strPathLink As String)
        FullName = strPathLink.Replace("\", "/")
    End Sub

    Public Sub Save()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FullName))
        IO.File.WriteAllLines(FullName, {"[Desktop Entry]", "Type=Application",
            "Name=" & IO.Path.GetFileNameWithoutExtension(FullName),
            "Exec=mono """ & TargetPath.Replace("\", "/") & """ " & Arguments,
            "Path=" & WorkingDirectory.Replace("\", "/"),
            "Icon=" & IconLocation.Replace("\", "/")})
    End Sub
End Class
