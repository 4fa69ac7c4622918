' Stand-in for the Windows Script Host shell's shortcut objects: Save writes the shortcut as a
' plain text file (target, working folder, icon) at the link's path.
Namespace IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath() As String
        Property WorkingDirectory() As String
        Property IconLocation() As String
        Sub Save()
    End Interface

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Friend Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly FullName As String
        Public Property TargetPath() As String Implements IWshShortcut.TargetPath
        Public Property WorkingDirectory() As String Implements IWshShortcut.WorkingDirectory
        Public Property IconLocation() As String Implements IWshShortcut.IconLocation

        Public Sub New(ByVal PathLink As String)
            FullName = PathLink
        End Sub

        Public Sub Save() Implements IWshShortcut.Save
            System.IO.File.WriteAllLines(FullName, New String() {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation})
        End Sub
    End Class

End Namespace
