' The program run in a process of its own, for the jobs that end it or start other programs:
' after the start it prints the title, caption and icon, then clicks each object named in the
' arguments in turn ("Окно10Меню1_Файл_Выход0"), answering its messages as "name:OK:Cancel" says.
Public Module Child
    Public Sub Main(ByVal args As String())
        Console.OutputEncoding = Text.Encoding.GetEncoding(866)
        Start.Build()
        Start.RaiseCreated()
        Console.WriteLine(O("Окно1.Окно1").Props.Text & "|" & O("Окно1.НадписьТаблицы").Props.Text & "|" & O("Окно1.НадписьТаблицы").Props.Image)
        For Each click As String In args
            Dim parts As String() = click.Split(":"c)
            Dim target As Object = GetType(CodeAlg).GetProperty(parts(0)).GetValue(Nothing, Nothing)
            Answer(Sub() target.PerformClick(), parts.Skip(1).Select(Function(a) CType([Enum].Parse(GetType(DialogResult), a), DialogResult)).ToArray())
        Next
    End Sub
End Module
