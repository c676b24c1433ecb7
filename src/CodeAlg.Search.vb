Partial Module CodeAlg

    ''' <summary>
    ''' Runs a search for the text in ТекстЗапросов and shows the matches. When the main window's
    ''' title names an Access database, it queries that database into Таблица2 and opens Окно3 on
    ''' the first hit. Otherwise it searches Таблица1 in place.
    ''' </summary>
    Public Sub Окно10КнопкаВывод0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10КнопкаВывод0.Click
        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As PropertysSobyt = New PropertysSobyt(Окно10КнопкаВывод0.MyObj, e, Nothing, "Клик")

        'Процедура обработки события'




        RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Cleartable()

        ' An empty query becomes "Ничто", so the LIKE pattern is "%Ничто%" rather than "%%", which
        ' would match every row.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text) = UCase("")) Then

            RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = "Ничто"

        End If

        ' A result of "0" means "Access" is absent from the title. Otherwise the title was set by
        ' an Access load.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
            ' The label holds "1 " or "2 " from the table buttons, and trimming turns "1 " into
            ' "1", so the table name is KEYROLL1.
            RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text)
            On Error Resume Next
            RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()

            ' The database file is the title text after "- ": "Таблица данных Access -
            ' db_keyroll.accdb" yields db_keyroll.accdb. The search text goes in as the parameter,
            ' wrapped in % wildcards.
            RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.SQLqueryselect("access", Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, _
            "- ", 2), "SELECT * FROM KEYROLL" & _
            RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & _
            " WHERE " & RunProj.GetObjFromUniqName("Окно1.Список1").Props.Text & _
            " LIKE ?", "%" & RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text & "%")

            ' An empty first character in cell (0,0) is taken as no rows returned.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(0, 0), 1, 1)) = UCase("")) Then

                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("По запросу " & _
                 vbNewLine & RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text & " " & vbNewLine & "ничего не найдено или параметр отсутствует в базе." & vbNewLine & _
                 "Измените условие поиска.", "ок", "информационное", "Keyroll")
                Exit Sub

            Else

                RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Show()
                RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Windowstate = "нормальный"
                ' Selecting row 0 gives the copy menu item a row to read through Selectedrows.
                RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Selectedrows = "0"
            End If

        Else

            ' Without Access, Таблица1 is searched in place.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Searchwithselect(RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text, "Да", "Да", 0, 0)

        End If
        sobyt.Zavershit()
        'Конечный код процедуры'

    End Sub


End Module
