''' <summary>
''' Checks how Окно1 loads and shows its tables. TableTests clicks each of the fourteen category
''' buttons and compares the caption, the label НадписьТаблицы and Таблица1 with the rtf file that
''' button names. WindowTests starts from the КнопкаЗащита table. It checks the temp copy written
''' for each table, how a changed caption retitles the label and switches Список1, and the width of
''' column 5 at several window widths. It also checks the path and comment shown for the current
''' cell, two menu items, a double click and the НадписьKeyroll label.
''' </summary>
Public Class TableTests
    Public Sub New()
        BringUp()
    End Sub

    <Fact>
    Public Sub EachCategoryButtonOpensItsTable()
        ' Each pair holds a button name of Окно1 and the base name of the rtf file that button
        ' loads.
        Dim buttons = {("КнопкаЗащита", "zashhita_sistemy"), ("КнопкаПроводник", "provodnik_explorer"), ("КнопкаМеню", "menju_pusk"),
            ("КнопкаСтол", "rabochij_stol"), ("КнопкаКомпьютер", "moj_kompjuter"), ("КнопкаEnternet", "internet_explorer"),
            ("КнопкаПаналь", "panel_upravlenija"), ("КнопкаНастройка", "nastrojka_windows"), ("КнопкаЗапрет", "zapret"),
            ("КнопкаПроцесор", "processor"), ("КнопкаЗапуск", "zapusk_programm"), ("КнопкаКонфигурация", "konfiguracija"),
            ("КнопкаМой", "my_list"), ("КнопкаТест", "test")}
        For Each pair In buttons
            Dim button As Button = Obj("Окно1." & pair.Item1)
            button.PerformClick()
            Assert.Equal("Таблица - " & pair.Item2 & ".rtf", Obj("Окно1.Окно1").Props.Text)
            Assert.Equal(button.Text, Obj("Окно1.НадписьТаблицы").Props.Text)
            Assert.Equal(Obj("Окно1." & pair.Item1).Props.Image, Obj("Окно1.НадписьТаблицы").Props.Image)
            ' Without this check, the equality above would also pass with no image on either side.
            Assert.NotNull(CType(Obj("Окно1.НадписьТаблицы"), Label).Image)
            Dim lines = IO.File.ReadAllLines(DataPath("rtf", pair.Item2 & ".rtf"))
            Assert.Equal(CStr(lines.Length), Obj("Окно1.Таблица1").Props.Getlastrow("вся таблица"))
            Assert.Equal(lines(0).Split(vbTab(0))(2), Obj("Окно1.Таблица1").Props.Itemvalue(0, 2))
        Next
    End Sub
End Class

''' <summary>
''' The constructor clicks КнопкаЗащита, so each test starts from that table.
''' </summary>
Public Class WindowTests
    Public Sub New()
        BringUp()
        Click("Окно1.КнопкаЗащита")
    End Sub

    <Fact>
    Public Sub CaptionAndTitleChangesKeepTheTempCopyAndTheSearchList()
        Dim temp As String = IO.Path.GetTempPath()
        ' The temp copy is named after the label text: switching tables deletes "Защита
        ' системы.rtf" and writes "Рабочий стол.rtf" with the lines of rabochij_stol.rtf.
        Click("Окно1.КнопкаСтол")
        Assert.False(IO.File.Exists(IO.Path.Combine(temp, "Защита системы.rtf")))
        Assert.Equal(IO.File.ReadAllLines(DataPath("rtf", "rabochij_stol.rtf")), IO.File.ReadAllLines(IO.Path.Combine(temp, "Рабочий стол.rtf")))
        Assert.Equal("Нет", Obj("Окно1.Список1").Props.Enabled)

        ' From a caption ending in " - name.ext" the label takes the name without its extension;
        ' this other caption form enables Список1 ("Да"), and an rtf caption disables it again
        ' ("Нет").
        Obj("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
        Assert.Equal("db_keyroll", Obj("Окно1.НадписьТаблицы").Props.Text)
        Assert.Equal("Да", Obj("Окно1.Список1").Props.Enabled)
        Obj("Окно1.Окно1").Props.Text = "Таблица - rabochij_stol.rtf"
        Assert.Equal("rabochij_stol", Obj("Окно1.НадписьТаблицы").Props.Text)
        Assert.Equal("Нет", Obj("Окно1.Список1").Props.Enabled)

        ' Column 5 keeps a set width of 100 at a window width of 1020 and is reset to 700 at 1100.
        CodeAlg.Окно10Окно10.Width = 1000
        Obj("Окно1.Таблица1").Props.Columnswidth(5) = 100
        CodeAlg.Окно10Окно10.Width = 1020
        Assert.Equal(100, CType(Obj("Окно1.Таблица1"), DataGridView).Columns(5).Width)
        CodeAlg.Окно10Окно10.Width = 1100
        Assert.Equal(700, CType(Obj("Окно1.Таблица1"), DataGridView).Columns(5).Width)
        CodeAlg.Окно10Окно10.Width = 1000
    End Sub

    <Fact>
    Public Sub SelectingACellShowsItsPathAndComment()
        Dim grid As DataGridView = Obj("Окно1.Таблица1")
        Obj("Окно1.ТекстПуть").Props.Text = "x"
        ' Leaving Закладки_Список0 for Закладки_Редактор0 clears ТекстПуть.
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Редактор0
        Assert.Equal("", Obj("Окно1.ТекстПуть").Props.Text)

        ' The current row supplies the path as column 2, "/" and column 3, and supplies the
        ' comment from column 1; the mouse entering the grid fills the path in again.
        grid.CurrentCell = grid.Rows(1).Cells(4)
        Dim path As String = grid.Rows(1).Cells(2).Value & "/" & grid.Rows(1).Cells(3).Value
        Assert.Equal(path, Obj("Окно1.ТекстПуть").Props.Text)
        Assert.Equal("Запретить редактор реестра", Obj("Окно1.ТекстКомент").Props.Text)
        Obj("Окно1.ТекстПуть").Props.Text = ""
        Raise(grid, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(path, Obj("Окно1.ТекстПуть").Props.Text)
    End Sub

    <Fact>
    Public Sub SettingsItemsDoubleClickAndTheKeyrollLabel()
        Dim view As ToolStripMenuItem = Obj("Окно1.Меню1 Настройки Вид"), onTop As ToolStripMenuItem = Obj("Окно1.Меню1 Настройки Поверх")
        Dim grid As DataGridView = Obj("Окно1.Таблица1")
        view.PerformClick()
        Assert.True(view.Checked)
        Assert.Equal(DataGridViewSelectionMode.RowHeaderSelect, grid.SelectionMode)
        view.PerformClick()
        Assert.Equal(DataGridViewSelectionMode.FullRowSelect, grid.SelectionMode)

        onTop.PerformClick()
        Assert.True(CodeAlg.Окно10Окно10.TopMost And onTop.Checked)
        onTop.PerformClick()
        Assert.False(CodeAlg.Окно10Окно10.TopMost Or onTop.Checked)

        Dim form As Form = CodeAlg.Окно10Окно10
        ' A double click three pixels above the bottom of the client area opens Окно30.
        MouseClick(form, New Rectangle(form.ClientSize.Width \ 2, form.ClientSize.Height - 3, 1, 1), 2)
        Assert.True(CodeAlg.Окно30Окно30.Visible)
        CodeAlg.Окно30Окно30.Close()
        Assert.False(CodeAlg.Окно30Окно30.Visible)

        Dim label As Label = Obj("Окно1.НадписьKeyroll")
        Raise(label, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(ContentAlignment.MiddleLeft, label.ImageAlign)
        Raise(label, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(ContentAlignment.MiddleCenter, label.ImageAlign)
        ' A click hides НадписьKeyroll, and it is shown again so later tests find it visible.
        Raise(label, "OnClick", EventArgs.Empty)
        Assert.False(label.Visible)
        label.Visible = True
    End Sub
End Class
