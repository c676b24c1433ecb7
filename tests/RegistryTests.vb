''' <summary>
''' Checks the registry work of Таблица1's rows. ScratchTable's constructor deletes the KeyrollTest
''' key and clears the table before each test, so every test starts from nothing. Rows adds the test
''' rows and makes row 0 current. Values are written and read back through reg, so Value parses reg
''' query output. Modal answers pass through Click and Answer, and the history log is deleted first
''' where its lines are counted.
''' </summary>
Public Class RegistryTests
    Inherits ScratchTable

    ''' <summary>The data of the value as reg query prints it, or "" when there is none.</summary>
    Private Function Value(ByVal path As String, ByVal name As String) As String
        ' Takes the first output line holding "    REG_" and keeps what follows its last
        ' four-space run. For "    Имя    REG_DWORD    0x7" that is "0x7". An empty name queries
        ' the default value with /ve.
        Dim line As String = Reg("query """ & path & """ " & If(name = "", "/ve", "/v """ & name & """")).Split(vbLf(0)).FirstOrDefault(Function(l) l.Contains("    REG_"))
        Return If(line Is Nothing, "", line.Substring(line.LastIndexOf("    ") + 4).Trim())
    End Function

    <Fact>
    Public Sub TheRightsCheckRunsAtStartAndOnAdminClickAndHover()
        Dim admin As ToolStripMenuItem = Obj("Окно1.Меню1 Настройки Админ")
        Dim expected As String = If(Environment.UserName = "root", "Администратор", "Пользователь")
        Assert.Equal(expected, Obj("Окно1.НадписьАдмин").Props.Text)
        ' The label is cleared before each trigger, so a click on Админ and a mouse entering it
        ' each prove that they run the rights check again.
        Obj("Окно1.НадписьАдмин").Props.Text = ""
        admin.PerformClick()
        Assert.Equal(expected, Obj("Окно1.НадписьАдмин").Props.Text)
        Obj("Окно1.НадписьАдмин").Props.Text = ""
        Raise(admin, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(expected, Obj("Окно1.НадписьАдмин").Props.Text)
        ' Админ checked together with Реестр enabled must match exactly whether the user is root.
        Assert.Equal(Environment.UserName = "root", admin.Checked And CType(Obj("Окно1.Меню1 Настройки Реестр"), ToolStripItem).Enabled)
    End Sub

    <Fact>
    Public Sub ARowIsReadFromTheRegistryByHeaderClickOrEnter()
        Reg("add " & Key & " /v Имя /t REG_DWORD /d 7")
        Reg("add " & Key & " /ve /d ""по умолчанию""")
        ' Row 0 names the default value, row 1 names Имя, and row 2 names a missing key. A real
        ' click on row 1's header reads DWORD 0x7 into columns 4 and 5.
        Rows({Key, "", "", ""}, {Key, "Имя", "", ""}, {Key & "\Missing", "x", "", ""})
        MouseClick(grid, grid.GetCellDisplayRectangle(-1, 1, False))
        Assert.Equal(1, grid.CurrentCell.RowIndex)
        Assert.Equal({"DWORD", "0x7"}, {Obj("Окно1.Таблица1").Props.Itemvalue(1, 4), Obj("Окно1.Таблица1").Props.Itemvalue(1, 5)})

        grid.CurrentCell = grid.Rows(0).Cells(1)
        ' Enter on row 0 reads the default value as type SZ with its text.
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal({"SZ", "по умолчанию"}, {Obj("Окно1.Таблица1").Props.Itemvalue(0, 4), Obj("Окно1.Таблица1").Props.Itemvalue(0, 5)})

        ' Leaving an edited row 0 for row 2's header raises one message, answered OK. The missing
        ' key puts an error into ТекстДаные, and Отмена restores "Проверка" in row 0.
        grid.CurrentCell = grid.Rows(0).Cells(1)
        Assert.True(grid.BeginEdit(True))
        grid.EditingControl.Text = "Изменено"
        Answer(Sub() MouseClick(grid, grid.GetCellDisplayRectangle(-1, 2, False)), DialogResult.OK)
        Assert.Equal(2, grid.CurrentCell.RowIndex)
        Assert.StartsWith("Ошибка: Не удается найти", Obj("Окно1.ТекстДаные").Props.Text)
        Click("Окно1.Инструмент Отмена")
        Assert.Equal("Проверка", Obj("Окно1.Таблица1").Props.Itemvalue(0, 1))
    End Sub

    <Fact>
    Public Sub RowsAreWrittenToTheRegistryAndLogged()
        IO.File.Delete(DataPath("histor.log"))
        Rows({Key, "", "", ""}, {Key, "Параметр", "DWORD", "12"}, {Key, "", "SZ", "умолчание"})
        ' Each Изменение opens two windows, both answered OK. Row 0, with no name or type, creates
        ' the key, row 1 writes DWORD 12, read back as "0xc", and row 2 writes the default value
        ' with ТекстПуть set to the key.
        Click("Окно1.Всплывающее меню Список Изменение", DialogResult.OK, DialogResult.OK)
        Assert.DoesNotContain("Ошибка", Reg("query " & Key))
        grid.CurrentCell = grid.Rows(1).Cells(1)
        Click("Окно1.Всплывающее меню Список Изменение", DialogResult.OK, DialogResult.OK)
        Assert.Equal("0xc", Value(Key, "Параметр"))
        grid.CurrentCell = grid.Rows(2).Cells(1)
        Obj("Окно1.ТекстПуть").Props.Text = Key
        Click("Окно1.Всплывающее меню Список Изменение", DialogResult.OK, DialogResult.OK)
        Assert.Equal("умолчание", Value(Key, ""))
        Dim log As String() = IO.File.ReadAllLines(DataPath("histor.log"))
        Assert.Equal(3, log.Length)
        ' Each of the three writes adds one log line starting "Добавлен; ". A Cancel answer writes
        ' nothing and adds no line.
        Assert.All(log, Sub(line) Assert.StartsWith("Добавлен; ", line))
        Click("Окно1.Всплывающее меню Список Изменение", DialogResult.Cancel)
        Assert.Equal(3, IO.File.ReadAllLines(DataPath("histor.log")).Length)
    End Sub

    <Fact>
    Public Sub AValueAndAKeyAreDeletedAfterAQuestion()
        IO.File.Delete(DataPath("histor.log"))
        Reg("add " & Key & " /v Параметр /d 1")
        Rows({Key, "Параметр", "SZ", "1"})
        ' No keeps the value. Yes followed by OK deletes it, and then the key is deleted in the
        ' same way. The log records the value first and the key second.
        Click("Окно1.Всплывающее меню Список УдалитьПараметр", DialogResult.No)
        Assert.Equal("1", Value(Key, "Параметр"))
        Click("Окно1.Всплывающее меню Список УдалитьПараметр", DialogResult.Yes, DialogResult.OK)
        Assert.Equal("", Value(Key, "Параметр"))
        Click("Окно1.Всплывающее меню Список УдалитьРаздел", DialogResult.Yes, DialogResult.OK)
        Assert.StartsWith("Ошибка", Reg("query " & Key))
        Dim log As String() = IO.File.ReadAllLines(DataPath("histor.log"))
        Assert.StartsWith("Удален параметр; ", log(0))
        Assert.StartsWith("Удален раздел; ", log(1))
    End Sub

    <Fact>
    Public Sub TheRegistryItemOpensTheEditorAtTheRowsKey()
        ' The short HKCU form in the row ends up as LastKey with the full hive name after
        ' "Компьютер\".
        Rows({"HKCU\Software\KeyrollTest", "", "", ""})
        Click("Окно1.Всплывающее меню Список Реестр")
        Assert.Equal("Компьютер\HKEY_CURRENT_USER\Software\KeyrollTest", Value("HKCU\Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey"))
    End Sub

    <Fact>
    Public Sub TheRegistryItemLiftsTheEditorBanEachTime()
        Const system As String = "HKCU\Software\Microsoft\Windows\CurrentVersion\Policies\system"
        ' The ban is set again before each of the two clicks, so each click has to reset it to 0.
        For Each time As Integer In {1, 2}
            Reg("add " & system & " /v DisableRegistryTools /t REG_DWORD /d 1")
            Click("Окно1.Меню1 Настройки Реестр")
            Assert.Equal("0x0", Value(system, "DisableRegistryTools"))
        Next
    End Sub

    <Fact>
    Public Sub SettingsRegistryRestartAndHelpStartTheirPrograms()
        Const policies As String = "HKCU\Software\Microsoft\Windows\CurrentVersion\Policies\"
        Reg("add " & policies & "system /v DisableRegistryTools /t REG_DWORD /d 1")
        Reg("add " & policies & "Explorer /v RestrictRun /t REG_DWORD /d 1")
        ' In the child, the restart prompt answered Cancel prints nothing and the one answered OK
        ' prints shutdown once. After this run DisableRegistryTools is 0 while RestrictRun is
        ' still 1, and regedit and the help link are printed.
        Dim printed As String = RunChild("Окно10Меню1_Настройки_Реестр0 Окно10Меню1_Файл_Перезагрузка0:Cancel Окно10Меню1_Файл_Перезагрузка0:OK Окно10Меню1_Помощь_Подробно0")
        Assert.Equal({"0x0", "0x1"}, {Value(policies & "system", "DisableRegistryTools"), Value(policies & "Explorer", "RestrictRun")})
        Assert.Contains("regedit.exe " & vbLf, printed)
        Assert.Single(printed.Split(vbLf(0)).Where(Function(l) l = "shutdown.exe /r /t 0"))
        Assert.Contains("explorer.exe http://www.vendor.example/index/keyroll_3/0-36", printed)

        ' After the second child run, RestrictRun reads 0. Both help items print their links
        ' through explorer.exe.
        printed = RunChild("Окно10Меню1_Настройки_Реестр0 Окно10Меню1_Помощь_Напроект0 Окно10Меню1_Помощь_База0")
        Assert.Equal("0x0", Value(policies & "Explorer", "RestrictRun"))
        Assert.Contains("regedit.exe " & vbLf, printed)
        Assert.Contains("explorer.exe http://yasobe.ru/na/keyroll#form_submit", printed)
        Assert.Contains("explorer.exe http://www.vendor.example/index/keyroll_baza_dannykh_reestra/0-37", printed)
    End Sub
End Class
