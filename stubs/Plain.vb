' Stand-in for regedit.exe, notepad.exe, explorer, explorer.exe and shutdown.exe: prints what it
' was asked to do and changes nothing.
Public Module Plain
    Public Function Run(ByVal name As String, ByVal args As String()) As Integer
        Output.WriteLine(name & ".exe " & String.Join(" ", args))
        Return 0
    End Function
End Module
