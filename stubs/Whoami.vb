' Stand-in for WHOAMI /PRIV: lists the user's privileges; SeRemoteShutdownPrivilege only for root.
Public Module Whoami
    Public Function Run(ByVal args As String()) As Integer
        If args.Length = 0 OrElse UCase(args(0)) <> "/PRIV" Then
            Output.WriteLine(Environment.MachineName.ToLowerInvariant() & "\" & Environment.UserName)
            Return 0
        End If
        Dim privileges As New List(Of String) From {"SeShutdownPrivilege", "SeChangeNotifyPrivilege", "SeUndockPrivilege", "SeIncreaseWorkingSetPrivilege", "SeTimeZonePrivilege"}
        If Environment.UserName = "root" Then privileges.AddRange({"SeBackupPrivilege", "SeRestorePrivilege", "SeRemoteShutdownPrivilege", "SeDebugPrivilege"})
        Output.WriteLine()
        Output.WriteLine("СВЕДЕНИЯ О ПРИВИЛЕГИЯХ")
        Output.WriteLine("----------------------")
        Output.WriteLine()
        ' Real WHOAMI /PRIV also prints a description column between name and state; this stub
        ' leaves it out.
        Output.WriteLine("{0,-32} {1}", "Имя привилегии", "Состояние")
        For Each privilege As String In privileges
            Output.WriteLine("{0,-32} {1}", privilege, "Отключен")
        Next
        Return 0
    End Function
End Module
