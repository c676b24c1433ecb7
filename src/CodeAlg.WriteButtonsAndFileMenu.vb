' Buttons that write a registry value from the currently selected table row, plus two File menu
' items that forward to the matching toolbar handlers. Each handler returns at once while
' RunProj.isINITIALIZATED is set; otherwise it opens a PropertysSobyt "Клик" record first and
' calls Zavershit last.
Partial Module CodeAlg

    Public Sub Окно10КнопкаВоод0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10КнопкаВоод0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sob As New PropertysSobyt(Окно10КнопкаВоод0.MyObj, e, Nothing, "Клик")

        ' Runs reg add with the row held in ПамятьСтроки: column 2 is the key, 3 the value name, 4
        ' the type suffix and 5 the data. For example, "sz" in column 4 gives /t reg_sz. Whatever
        ' the command returns replaces the text in ТекстДаные.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg", "add """ & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & """ /f /v """ & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3) & """ /t reg_" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) & " /d """ & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) & """", "cp866")
        sob.Zavershit()
    End Sub

    Public Sub Окно10КнопкаВоодУмолчание0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10КнопкаВоодУмолчание0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sob As New PropertysSobyt(Окно10КнопкаВоодУмолчание0.MyObj, e, Nothing, "Клик")

        ' Same as the other button, but /ve writes the key's default value, so column 3 is not
        ' read. The data from column 5 is quoted by Putinquotes instead of literal quote marks.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "add """ & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & """ /f /ve /t reg_" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) & " /d " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5)), "cp866")
        sob.Zavershit()
    End Sub

    Public Sub Окно10Меню1_Файл_Создать0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10Меню1_Файл_Создать0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sob As New PropertysSobyt(Окно10Меню1_Файл_Создать0.MyObj, e, Nothing, "Клик")
        ' Forwards to the toolbar handler with Nothing as its event arguments.
        Call Окно10Инструмент_СоздатьТаблицу0_Click(Окно10Инструмент_СоздатьТаблицу0, Nothing)
        sob.Zavershit()
    End Sub

    Public Sub Окно10Меню1_Файл_Открыть0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10Меню1_Файл_Открыть0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sob As New PropertysSobyt(Окно10Меню1_Файл_Открыть0.MyObj, e, Nothing, "Клик")
        ' Forwards to the toolbar handler with Nothing as its event arguments.
        Call Окно10Инструмент_ОткрытьТаблицу0_Click(Окно10Инструмент_ОткрытьТаблицу0, Nothing)
        sob.Zavershit()
    End Sub

End Module
