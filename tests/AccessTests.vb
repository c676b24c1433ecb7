Public Class AccessTests
    Implements IDisposable
    Private ReadOnly grid As DataGridView, database As String = DataPath("access", "db_keyroll.accdb")

    Public Sub New()
        BringUp()
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        grid = Obj("Окно1.Таблица1")
        ' Databases.Make keeps a database that already exists, together with its changes, so every
        ' file is deleted first; without this, edits made by one test would still be there in the
        ' next.
        For Each made As String In IO.Directory.GetFiles(DataPath("access"))
            IO.File.Delete(made)
        Next
        Databases.Make(DataPath())
        CType(Obj("Окно1.ГалочкаБаза"), CheckBox).Checked = True
        ' КнопкаЗащита opens KEYROLL1 of db_keyroll.accdb, which the edit test reads through
        ' Column("KEYROLL1", ...).
        Click("Окно1.КнопкаЗащита")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CType(Obj("Окно1.ГалочкаБаза"), CheckBox).Checked = False
        Click("Окно1.КнопкаЗащита")
    End Sub

    ''' <summary>A column of the database table, as the program's own query reads it.</summary>
    Private Function Column(ByVal table As String, ByVal name As String) As String()
        Obj("Окно3.Таблица2").Props.SQLqueryselect("access", database, "SELECT " & name & " FROM " & table)
        ' Getlastrow gives the row count as text, so CInt turns it into the number of rows; column
        ' 0 of rows 0 to count-1 is read, which is the one column named in the SELECT.
        Dim values As String() = Enumerable.Range(0, CInt(Obj("Окно3.Таблица2").Props.Getlastrow(""))).Select(Function(r) CStr(Obj("Окно3.Таблица2").Props.Itemvalue(r, 0))).ToArray()
        ' The grid is emptied after reading, so the query's rows don't stay in Окно3.Таблица2.
        Obj("Окно3.Таблица2").Props.Cleartable()
        Return values
    End Function

    <Fact>
    Public Sub EachCategoryButtonOpensItsDatabaseTable()
        Dim buttons As String() = {"Защита", "Проводник", "Меню", "Стол", "Компьютер", "Enternet", "Паналь", "Настройка", "Запрет", "Процесор", "Запуск", "Конфигурация"}
        ' This array runs parallel to buttons and follows the order of db_keyroll.accdb in
        ' Databases.Tables, so button i shows the rows of files(i).
        Dim files As String() = {"zashhita_sistemy", "provodnik_explorer", "menju_pusk", "rabochij_stol", "moj_kompjuter", "internet_explorer", "panel_upravlenija", "nastrojka_windows", "zapret", "processor", "zapusk_programm", "konfiguracija"}
        For i As Integer = 0 To buttons.Length - 1
            CType(Obj("Окно1.Кнопка" & buttons(i)), Button).PerformClick()
            Assert.Equal("Таблица данных Access - db_keyroll.accdb", Obj("Окно1.Окно1").Props.Text)
            ' The label gives the table number: i = 0 gives "1 " for KEYROLL1, i = 10 gives "11 ",
            ' and i = 11 (Конфигурация) gives "" because the last category is the table named
            ' plain KEYROLL.
            Assert.Equal(If(i < 11, (i + 1) & " ", ""), Obj("Окно3.НадписьТаблица").Props.Text)
            ' Rows are inserted in file order, so cell 1 of the first tab-separated line is cell
            ' (0, 1) of the grid.
            Assert.Equal(IO.File.ReadAllLines(DataPath("rtf", files(i) & ".rtf"))(0).Split(vbTab(0))(1), Obj("Окно1.Таблица1").Props.Itemvalue(0, 1))
        Next
        For Each own In {("Мой", "my_list"), ("Тест", "test")}
            CType(Obj("Окно1.Кнопка" & own.Item1), Button).PerformClick()
            Assert.Equal("Таблица данных Access - " & own.Item2 & ".accdb", Obj("Окно1.Окно1").Props.Text)
            ' Each line of the rtf file is inserted as one row, so the grid's row count equals the
            ' file's line count.
            Assert.Equal(CStr(IO.File.ReadAllLines(DataPath("rtf", own.Item2 & ".rtf")).Length), Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Next
        Assert.Equal("Да", Obj("Окно1.Список1").Props.Enabled)

        ' With db_keyroll.accdb missing, opening it fails and test.accdb, the last table opened,
        ' must still be shown. The file is moved back before the asserts, so a failing assert
        ' doesn't leave it missing.
        IO.File.Move(database, database & ".away")
        Click("Окно1.КнопкаЗащита")
        IO.File.Move(database & ".away", database)
        Assert.Equal("Таблица данных Access - test.accdb", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("Проверочный параметр", Obj("Окно1.Таблица1").Props.Itemvalue(0, 1))
    End Sub

    <Fact>
    Public Sub EditsUndoRedoAddAndDeleteReachTheDatabase()
        TypeInto(grid, 1, 1, "Изменено")
        Assert.Equal("Изменено", Column("KEYROLL1", "Комментарий")(1))
        Click("Окно1.Инструмент Отмена")
        ' Undo must write the old text back to the database, not only to the grid.
        Assert.Equal("Запретить редактор реестра", Column("KEYROLL1", "Комментарий")(1))
        Click("Окно1.Инструмент Вперед")
        Assert.Equal("Изменено", Column("KEYROLL1", "Комментарий")(1))

        ' The table has three rows, so row index 3 is the one after the last; clicking there and
        ' typing adds row 4.
        MouseClick(grid, grid.GetCellDisplayRectangle(1, 3, False))
        Assert.Equal({"1", "2", "3"}, Column("KEYROLL1", "№"))
        Answer(Sub() KeyIn(grid, "new", Keys.Enter))
        Assert.Equal({"1", "2", "3", "4"}, Column("KEYROLL1", "№"))
        Assert.Equal("Комментарий", Obj("Окно1.Таблица1").Props.Itemvalue(3, 1))
        TypeInto(grid, 4, 1, "Новая строка")
        Assert.Equal({"1", "2", "3", "4", "5"}, Column("KEYROLL1", "№"))
        ' The added rows hold the text "Комментарий" and not the typed "new" or "Новая строка".
        Assert.Equal({"Отключить автозапуск со всех дисков", "Изменено", "Запретить диспетчер задач", "Комментарий", "Комментарий"}, Column("KEYROLL1", "Комментарий"))
        Click("Окно1.КнопкаЗащита")
        ' Reopening the table reloads it from the database, so row 3 shows what was stored for the
        ' added row.
        Assert.Equal({"4", "Комментарий", "Раздел"}, {0, 1, 2}.Select(Function(c) CStr(Obj("Окно1.Таблица1").Props.Itemvalue(3, c))))
        grid.CurrentCell = grid.Rows(0).Cells(1)
        Click("Окно1.Всплывающее меню Список СтрокаDell")
        ' Deleting row 0 leaves the numbers 2 to 5 as they were; the rows are not renumbered.
        Assert.Equal({"2", "3", "4", "5"}, Column("KEYROLL1", "№"))
        Click("Окно1.Всплывающее меню Список УдлВсе")
        Assert.Empty(Column("KEYROLL1", "№"))
        Assert.Equal("0", Obj("Окно1.Таблица1").Props.Getlastrow(""))
    End Sub

    <Fact>
    Public Sub SearchShowsTheMatchingRowsOrSaysNothingWasFound()
        CType(Obj("Окно1.Список1"), ComboBox).SelectedItem = "Комментарий"
        Obj("Окно1.ТекстЗапросов").Props.Text = "Запретить"
        Click("Окно1.КнопкаВывод")
        Assert.True(CodeAlg.Окно30Окно30.Visible)
        ' Column 3 of the result grid holds the parameter name; two comments in KEYROLL1 contain
        ' "Запретить".
        Assert.Equal({"DisableRegistryTools", "DisableTaskMgr"}, {Obj("Окно3.Таблица2").Props.Itemvalue(0, 3), Obj("Окно3.Таблица2").Props.Itemvalue(1, 3)})
        CodeAlg.Окно30Окно30.Close()
        TypeInto(grid, 1, 1, "Запретить ""regedit""")
        ' The search text now contains double quotes, and it must still find the row edited just
        ' above.
        Obj("Окно1.ТекстЗапросов").Props.Text = """regedit"""
        Click("Окно1.КнопкаВывод")
        Assert.Equal("DisableRegistryTools", Obj("Окно3.Таблица2").Props.Itemvalue(0, 3))
        CodeAlg.Окно30Окно30.Close()
        Obj("Окно1.ТекстЗапросов").Props.Text = "нет такого"
        ' With no match, a message answered with OK is expected, and the result window stays
        ' hidden.
        Click("Окно1.КнопкаВывод", DialogResult.OK)
        Assert.False(CodeAlg.Окно30Окно30.Visible)
    End Sub

    <Fact>
    Public Sub DatabasesAreCreatedOpenedAndNotSavedAsTables()
        Click("Окно1.Инструмент СоздатьAcces")
        Assert.Equal("Access", CodeAlg.Окно20Окно20.Text)
        Obj("Окно2.ТекстИмя").Props.Text = "новая"
        CType(Obj("Окно2.СписокAccess"), ComboBox).SelectedItem = "mdb"
        Click("Окно2.КнопкаИмя")
        Assert.False(CodeAlg.Окно20Окно20.Visible)
        ' A new database is a byte-for-byte copy of the template of the chosen type, here
        ' keyroll.mdbbak.
        Assert.Equal(IO.File.ReadAllBytes(DataPath("access", "keyroll.mdbbak")), IO.File.ReadAllBytes(DataPath("access", "новая.mdb")))

        CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = DataPath("access", "my_list.accdb")
        Click("Окно1.Инструмент ОткрытьAcces", DialogResult.OK)
        Assert.Equal("Таблица данных Access - my_list.accdb", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("Data\ico\Database.png", Obj("Окно1.НадписьТаблицы").Props.Image)
        Assert.Equal("Пример строкового параметра", Obj("Окно1.Таблица1").Props.Itemvalue(1, 1))

        ' This file is not a database, so opening it must fail and leave my_list.accdb shown with
        ' its rows.
        IO.File.WriteAllText(DataPath("access", "плохая.accdb"), "не база")
        CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = DataPath("access", "плохая.accdb")
        Click("Окно1.Инструмент ОткрытьAcces", DialogResult.OK)
        Assert.Equal("Таблица данных Access - my_list.accdb", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("Пример строкового параметра", Obj("Окно1.Таблица1").Props.Itemvalue(1, 1))
        Click("Окно1.Инструмент СохранитьТаблицу", DialogResult.OK)
    End Sub

    <Fact>
    Public Sub AnAccessTableIsReopenedAfterARestartAndEditedThere()
        RunChild("Окно10ГалочкаБаза0.OnClick Окно10КнопкаМеню0 Окно10Меню1_Файл_Выход0")
        Start.RaiseCreated()
        ' After the restart the last table opened comes back: menju_pusk is the third category, so
        ' the label reads "3 " and edits go to KEYROLL3.
        Assert.Equal({"Таблица данных Access - db_keyroll.accdb", "Меню Пуск", "3 "}, {Obj("Окно1.Окно1").Props.Text, Obj("Окно1.НадписьТаблицы").Props.Text, Obj("Окно3.НадписьТаблица").Props.Text})
        TypeInto(grid, 0, 1, "Изменено")
        Assert.Equal("Изменено", Column("KEYROLL3", "Комментарий")(0))
    End Sub
End Class
