' Stand-ins for the Windows programs the handlers run (reg, cmd, WHOAMI, regedit.exe,
' notepad.exe, explorer, shutdown.exe), which this machine lacks. One program, copied under each
' of those names; the name it was started under says which program it stands for.
Public Module Stubs
    ''' <summary>What the program prints, in the console's code page (cp866) as the callers decode it.</summary>
    Public Output As New IO.StreamWriter(Console.OpenStandardOutput(), Text.Encoding.GetEncoding(866)) With {.AutoFlush = True}

    Public Function Main(ByVal args As String()) As Integer
        Dim name As String = IO.Path.GetFileNameWithoutExtension(Environment.GetCommandLineArgs()(0)).ToLowerInvariant()
        Select Case name
            Case "reg" : Return Reg.Run(args)
            Case "cmd" : Return Cmd.Run()
            Case "whoami" : Return Whoami.Run(args)
            Case Else : Return Plain.Run(name, args)
        End Select
    End Function
End Module
