' Event handlers for window controls that read and update other objects, which they look up by
' unique name through RunProj.GetObjFromUniqName. Each handler exits at once while
' RunProj.isINITIALIZATED is true. Otherwise it wraps its work in a PropertysSobyt object and
' calls Zavershit on it at the end. Handlers share state through memory objects on Окно1:
' ПамятьЗначение supplies a file name that is consumed and then cleared, and ПамятьСтроки selects
' a table row.
Partial Module CodeAlg


    Sub Окно10Окно10_Doubleclick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Окно10.DoubleClick
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim s As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Двойной клик")


        ' A double-click only shows the "Окно3.Окно3" object.
        RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Show()



        s.Zavershit()
    End Sub
    Sub Окно10НадписьТаблицы0_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10НадписьТаблицы0.TextChanged
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim s As New PropertysSobyt(Окно10НадписьТаблицы0.MyObj, e, Nothing, "Изменение текста")

        RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete((Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value & ".rtf"))
        RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete((Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value & "1.rtf"))


        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text)

        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable((Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ".rtf"))

        ' The search result is compared as a string, so any result other than "0" enables Список1.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
            RunProj.GetObjFromUniqName("Окно1.Список1").Props.Enabled = "Да"
        Else
            RunProj.GetObjFromUniqName("Окно1.Список1").Props.Enabled = "Нет"
        End If

        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = ""
        s.Zavershit()
    End Sub
    Sub Окно10ТекстПуть0_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10ТекстПуть0.TextChanged
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim s As New PropertysSobyt(Окно10ТекстПуть0.MyObj, e, Nothing, "Изменение текста")

        ' Copies column 1 of the Таблица1 row numbered by ПамятьСтроки into ТекстКомент.
        RunProj.GetObjFromUniqName("Окно1.ТекстКомент").Props.Text = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 1)

        s.Zavershit()
    End Sub
    ''' <summary>
    ''' Menu Click and MouseEnter events also run this handler, so the privilege check repeats each
    ''' time they fire.
    ''' </summary>
    Sub Окно10НадписьАдмин0_Created(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10НадписьАдмин0.Created, Окно10Меню1_Настройки_Админ0.Click, Окно10Меню1_Настройки_Админ0.MouseEnter
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim s As New PropertysSobyt(Окно10НадписьАдмин0.MyObj, e, Nothing, "Создание")

        ' Errors are suppressed, so a failing command does not stop the handler.
        On Error Resume Next
        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()



        ' ТекстЗапросов briefly holds the WHOAMI /PRIV output, read with the cp866 encoding.
        RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("WHOAMI", "/PRIV", "cp866")

        ' A result of "0" for SeRemoteShutdownPrivilege selects the user branch. Any other result
        ' shows the admin state, checks the admin menu item and enables the registry menu.
        If UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofwithoutquotes(RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text, "SeRemoteShutdownPrivilege", 1)) = UCase("0") Then
            RunProj.GetObjFromUniqName("Окно1.НадписьАдмин").Props.Text = "Пользователь"
            RunProj.GetObjFromUniqName("Окно1.НадписьIco").Props.Image = "Data\ico\user-min.png"
        Else
            RunProj.GetObjFromUniqName("Окно1.НадписьАдмин").Props.Text = "Администратор"
            RunProj.GetObjFromUniqName("Окно1.НадписьIco").Props.Image = "Data\ico\user-arr.png"
            RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Админ").Props.Checked = "Да"
            RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Реестр").Props.Enabled = "Да"
        End If
        ' Clears the temporary output once the check is done.
        RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = ""


        s.Zavershit()
    End Sub
    Sub Окно10Закладки_Редактор0_Visiblechanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Закладки_Редактор0.VisibleChanged
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim s As New PropertysSobyt(Окно10Закладки_Редактор0.MyObj, e, Nothing, "Изменилась видимость")

        ' Any change in the editor tab's visibility empties ТекстПуть.
        RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text = ""
        s.Zavershit()
    End Sub

End Module
