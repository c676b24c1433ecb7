Imports Microsoft.Win32

''' <summary>A registry path as the handlers and reg write it: "HKCU\Software\x" or "HKEY_CURRENT_USER\Software\x".</summary>
Public Module RegistryPath
    ''' <summary>The root key the path begins with (Nothing for an unknown one), and the rest of the path.</summary>
    Public Function Hive(ByVal path As String, ByRef rest As String) As RegistryKey
        Dim root As String = path.Split("\"c)(0)
        rest = If(path.Contains("\"), path.Substring(root.Length + 1).Trim("\"c), "")
        Select Case UCase(root)
            Case "HKEY_CURRENT_USER", "HKCU" : Return Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE", "HKLM" : Return Registry.LocalMachine
            Case "HKEY_CLASSES_ROOT", "HKCR" : Return Registry.ClassesRoot
            Case "HKEY_USERS", "HKU" : Return Registry.Users
            Case "HKEY_CURRENT_CONFIG", "HKCC" : Return Registry.CurrentConfig
        End Select
        Return Nothing
    End Function

    ''' <summary>The key, opened for reading, or created and opened for writing; Nothing if it can't be.</summary>
    Public Function RegistryKeyOf(ByVal path As String, ByVal writable As Boolean) As RegistryKey
        Dim rest As String = ""
        Dim root As RegistryKey = Hive(path, rest)
        If root Is Nothing OrElse rest = "" Then Return root
        If writable Then Return root.CreateSubKey(rest)
        Return root.OpenSubKey(rest)
    End Function
End Module
