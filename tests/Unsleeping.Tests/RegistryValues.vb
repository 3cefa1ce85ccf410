''' <summary>Sets registry values for a test and puts the earlier ones back when disposed.</summary>
Friend NotInheritable Class RegistryValues
    Implements IDisposable

    ''' <summary>
    ''' Each triple holds the key, the name and the value as it was before, newest first.
    ''' </summary>
    Private ReadOnly earlier As New List(Of Tuple(Of String, String, Object))

    ''' <summary>Sets the value, or deletes it where value is Nothing.</summary>
    Public Sub SetValue(ByVal key As String, ByVal name As String, ByVal value As Object)
        ' Inserting at the front makes Dispose restore in reverse order, so a value set twice ends
        ' on its oldest value. A value that was missing is kept as Nothing, and restoring it
        ' deletes it.
        earlier.Insert(0, Tuple.Create(key, name, Microsoft.Win32.Registry.GetValue(key, name, Nothing)))
        Store(key, name, value)
    End Sub

    Private Shared Sub Store(ByVal key As String, ByVal name As String, ByVal value As Object)
        If value IsNot Nothing Then
            Microsoft.Win32.Registry.SetValue(key, name, value)
            Return
        End If
        ' Picks the hive from the prefix: LocalMachine for HKEY_LOCAL_MACHINE and CurrentUser for
        ' anything else. The subkey path is the text after the first backslash.
        Dim hive As Microsoft.Win32.RegistryKey = If(key.StartsWith("HKEY_LOCAL_MACHINE"), Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser)
        Using subKey As Microsoft.Win32.RegistryKey = hive.OpenSubKey(key.Substring(key.IndexOf("\") + 1), True)
            ' Passing False makes DeleteValue return quietly when the value is already gone, and a
            ' missing subkey is skipped.
            If subKey IsNot Nothing Then subKey.DeleteValue(name, False)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each value In earlier
            Store(value.Item1, value.Item2, value.Item3)
        Next
    End Sub

End Class
