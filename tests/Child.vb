' The program run in a process of its own, for the jobs that end it: "close" opens the category
' given, then leaves through Файл > Выход as a user does.
Public Module Child
    Public Sub Main(ByVal args As String())
        Start.Build()
        Start.RaiseCreated()
        Console.WriteLine(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text & "|" & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "|" & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image)
        If args.Length > 1 AndAlso args(0) = "close" Then
            CType(GetType(CodeAlg).GetProperty(args(1)).GetValue(Nothing, Nothing), Button).PerformClick()
            CodeAlg.Окно10Меню1_Файл_Выход0_Click(Nothing, EventArgs.Empty)
        End If
    End Sub
End Module
