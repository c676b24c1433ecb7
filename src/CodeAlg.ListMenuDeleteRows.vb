Partial Module CodeAlg
    ' статические обработчики событий

    ''' <summary>
    '''       Описание обработчика
    ''' </summary>
    Public Sub Окно10Всплывающее_меню_Список_СтрокаDell0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_СтрокаDell0.Click
        ' The empty Then branch makes the handler do nothing while RunProj.isINITIALIZATED is set;
        ' all the work is in the Else branch.
        If RunProj.isINITIALIZATED Then
        Else
            Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_СтрокаDell0.MyObj, e, Nothing, "Клик")

            ' The row count is stored before any removal, so it holds the size the table had
            ' before this click.
            RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount

            ' The selected row's values are copied to ПамятьОтмена before the row is removed, so
            ' they outlive the deletion.
            RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selecteditemsvalue

            ' A window title containing "Access" in any case means the row is also deleted from an
            ' Access file; Indexofignorecase gives "0" when the word is absent.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
                ' The label text goes through Trimall before it is appended to "KEYROLL" as the
                ' table name, e.g. a label "5" targets KEYROLL5.
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text)
                ' The database file is Data\access\ plus part 2 of the title split on "- ", and
                ' rows are matched on the quoted column 0 value of the row held in ПамятьСтроки.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto("access", Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), "DELETE * FROM KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & " WHERE № LIKE " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 0)))
                ' The grid row is removed only after the database statement, since that statement
                ' reads column 0 of this same row.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsremove(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value)
            Else
                ' Without "Access" in the title, only the grid row is removed.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsremove(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value)
            End If
            ' When the Вид item is checked, which also puts the table in cell-and-row selection,
            ' the undo button is turned off; otherwise it is turned on.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Вид").Props.Checked) = UCase("Да")) Then
                RunProj.GetObjFromUniqName("Окно1.Инструмент Отмена").Props.Enabled = "Нет"
            Else
                RunProj.GetObjFromUniqName("Окно1.Инструмент Отмена").Props.Enabled = "Да"
            End If


            sobyt.Zavershit()
        End If

    End Sub

    ''' <summary>
    '''       Описание обработчика
    ''' </summary>
    Public Sub Окно10Всплывающее_меню_Список_УдлВсе0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_УдлВсе0.Click
        If RunProj.isINITIALIZATED Then
        Else
            Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_УдлВсе0.MyObj, e, Nothing, "Клик")


            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text)
                ' With no WHERE clause this clears every row of the KEYROLL table named by the
                ' label, and the grid is emptied afterwards either way.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto("access", Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), "DELETE * FROM KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text)
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Cleartable()
            Else
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Cleartable()
            End If

            sobyt.Zavershit()
        End If

    End Sub

End Module
