' Stand-in for Windows Script Host's IWshRuntimeLibrary (a COM library that this machine lacks).
' CreateShortcut gives a shortcut whose Save writes a plain text file at its path that holds the
' target, the working folder and the description, one "Name=value" line each.
Namespace Global.IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property TargetPath As String
        Property WorkingDirectory As String
        Property Description As String
        Sub Save()
    End Interface

    Public Class WshShell

        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function

        Private Class WshShortcut
            Implements IWshShortcut

            Private ReadOnly pathlink As String

            Public Sub New(ByVal PathLink As String)
                Me.pathlink = PathLink
            End Sub

            Public Property TargetPath As String Implements IWshShortcut.TargetPath
            Public Property WorkingDirectory As String Implements IWshShortcut.WorkingDirectory
            Public Property Description As String Implements IWshShortcut.Description

            Public Sub Save() Implements IWshShortcut.Save
                IO.File.WriteAllLines(pathlink, {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory, "Description=" & Description})
            End Sub
        End Class

    End Class

End Namespace
