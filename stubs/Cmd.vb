' Stand-in for cmd: reads commands from standard input and echoes each after a prompt, as cmd does
' when its input is redirected. It knows one command, type "file", which prints the file (any byte
' order mark honoured); the output ends with a prompt line.
Public Module Cmd
    Public Function Run() As Integer
        Dim prompt As String = "C:\" & IO.Path.GetFileName(Environment.CurrentDirectory.TrimEnd("/"c)) & ">"
        Dim command As String = Console.In.ReadLine()
        While command IsNot Nothing
            Output.WriteLine(prompt & command)
            If command.StartsWith("type ", StringComparison.OrdinalIgnoreCase) Then
                Dim file As String = command.Substring(5).Trim().Trim(""""c).Replace("\"c, IO.Path.DirectorySeparatorChar)
                If IO.File.Exists(file) Then
                    Output.WriteLine(IO.File.ReadAllText(file, Text.Encoding.Default))
                Else
                    Output.WriteLine("Не удается найти указанный файл.")
                End If
            ElseIf command.Trim() <> "" Then
                Output.WriteLine("""" & command.Split(" "c)(0) & """ не является внутренней или внешней командой.")
            End If
            Output.WriteLine()
            command = Console.In.ReadLine()
        End While
        Output.Write(prompt)
        Return 0
    End Function
End Module
