' The program run in a process of its own, for the jobs that end it or start other programs:
' after the start it prints the title, caption and icon, then clicks each object named in the
' arguments in turn ("Окно10Меню1_Файл_Выход0"), answering its messages as "name:OK:Cancel" says, or
' raises its event ("Program0Ссылка10.OnLinkClicked", "name.OnLinkClicked=link"), or closes a window as
' its close button does ("Окно10Окно10.Close": Mono's Close sends the button's WM_CLOSE).
Public Module Child
    Public Sub Main(ByVal args As String())
        Console.OutputEncoding = Text.Encoding.GetEncoding(866)
        Start.Build()
        Start.RaiseCreated()
        Console.WriteLine(Obj("Окно1.Окно1").Props.Text & "|" & Obj("Окно1.НадписьТаблицы").Props.Text & "|" & Obj("Окно1.НадписьТаблицы").Props.Image)
        For Each click As String In args
            Dim parts As String() = click.Split(":"c)
            If parts(0).Contains(".") Then
                Dim raised As Object = GetType(CodeAlg).GetProperty(parts(0).Split("."c)(0)).GetValue(Nothing, Nothing)
                Dim method As String = parts(0).Split("."c, "="c)(1)
                If method = "Close" Then
                    raised.Close()
                    Continue For
                End If
                Dim argsType As Type = raised.GetType().GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).First(Function(m) m.Name = method).GetParameters()(0).ParameterType
                Raise(raised, method, If(argsType Is GetType(LinkLabelLinkClickedEventArgs), New LinkLabelLinkClickedEventArgs(New LinkLabel.Link()), If(click.Contains("="), Activator.CreateInstance(argsType, click.Substring(click.IndexOf("="c) + 1)), EventArgs.Empty)))
                Continue For
            End If
            Dim target As Object = GetType(CodeAlg).GetProperty(parts(0)).GetValue(Nothing, Nothing)
            Answer(Sub() target.PerformClick(), parts.Skip(1).Select(Function(a) CType([Enum].Parse(GetType(DialogResult), a), DialogResult)).ToArray())
        Next
    End Sub
End Module
