''' <summary>
''' Checks creating, opening and saving tables through their prompts and dialogs, then closing and
''' restarting in a child process, then the history list. Click queues one answer for each modal
''' window the action opens, in order. Answer asserts that exactly that many windows opened, so a
''' click passed no answers must open none. Окно20Окно20 is the window that asks for a new table's
''' name, and КнопкаОтмена hides it. The tests share one running program, so each test sets up the
''' table it needs.
''' </summary>
Public Class FileTests
    Private ReadOnly grid As DataGridView

    Public Sub New()
        BringUp()
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        grid = Obj("Окно1.Таблица1")
    End Sub

    <Fact>
    Public Sub ANewTableIsMadeFromTheTemplateAfterTheSavePrompt()
        ' After КнопкаТест, editing a cell makes СоздатьТаблицу ask about saving. Cancel stops the
        ' whole step, so Окно2 stays hidden.
        Click("Окно1.КнопкаТест")
        grid.Rows(0).Cells(1).Value = "changed"
        Click("Окно1.Инструмент СоздатьТаблицу", DialogResult.Cancel)
        Assert.False(CodeAlg.Окно20Окно20.Visible)
        ' An answer belongs to its event: the unchanged table asks nothing, and Создать and Открыть go on.
        Click("Окно1.КнопкаТест")
        ' The table is unchanged after КнопкаТест, so Создать opens Окно2 with no prompt. Открыть
        ' then needs only one answer, Cancel for its dialog.
        Click("Окно1.Меню1 Файл Создать")
        Assert.True(CodeAlg.Окно20Окно20.Visible)
        Click("Окно2.КнопкаОтмена")
        Click("Окно1.Меню1 Файл Открыть", DialogResult.Cancel)
        grid.Rows(0).Cells(1).Value = "changed"
        ' No discards the edit and goes on to Окно2. The first tab field of test.rtf's first line
        ' is still "1", so nothing was written.
        Click("Окно1.Меню1 Файл Создать", DialogResult.No)
        Assert.True(CodeAlg.Окно20Окно20.Visible)
        Assert.Equal("1", IO.File.ReadAllLines(DataPath("rtf", "test.rtf"))(0).Split(vbTab(0))(0))
        Click("Окно2.КнопкаОтмена")
        Assert.False(CodeAlg.Окно20Окно20.Visible)

        ' The name typed into ТекстИмя becomes scratch.rtf. The title, the caption and an empty
        ' table (last row "0") follow from it.
        Click("Окно1.Инструмент СоздатьТаблицу", DialogResult.No)
        Obj("Окно2.ТекстИмя").Props.Text = "scratch"
        Click("Окно2.КнопкаИмя")
        Assert.False(CodeAlg.Окно20Окно20.Visible)
        Assert.Equal("Таблица - scratch.rtf", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("scratch", Obj("Окно1.НадписьТаблицы").Props.Text)
        Assert.Equal("0", Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Obj("Окно1.Таблица1").Props.Rowsadd("1", "a", "HKEY_CURRENT_USER\Software\Keyroll", "b", "SZ", "c")
        ' Yes saves before Окно2 opens. The one added row is written as a single line with its six
        ' fields joined by tabs.
        Click("Окно1.Инструмент СоздатьТаблицу", DialogResult.Yes)
        Assert.Equal({"1" & vbTab & "a" & vbTab & "HKEY_CURRENT_USER\Software\Keyroll" & vbTab & "b" & vbTab & "SZ" & vbTab & "c"}, IO.File.ReadAllLines(DataPath("rtf", "scratch.rtf")))
        Click("Окно2.КнопкаОтмена")
        IO.File.Delete(DataPath("rtf", "scratch.rtf"))
        ' After that Да, an unchanged table is not saved again.
        Click("Окно1.КнопкаТест")
        ' An old write time set on test.rtf lets the check below prove the unchanged table was not
        ' written again. No answer is queued because no prompt is expected.
        IO.File.SetLastWriteTimeUtc(DataPath("rtf", "test.rtf"), New Date(2000, 1, 1))
        Click("Окно1.Инструмент СоздатьТаблицу")
        Assert.True(CodeAlg.Окно20Окно20.Visible)
        Assert.Equal(New Date(2000, 1, 1), IO.File.GetLastWriteTimeUtc(DataPath("rtf", "test.rtf")))
        Click("Окно2.КнопкаОтмена")
    End Sub

    <Fact>
    Public Sub ATableOpensThroughTheDialogAndAFailedOneLeavesThePrevious()
        Click("Окно1.КнопкаЗащита")
        grid.Rows(0).Cells(1).Value = "changed"
        ' The open dialog's FileName is set before the click. No answers the save prompt for the
        ' edited table, and OK answers the open dialog.
        CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = DataPath("rtf", "test.rtf")
        Click("Окно1.Меню1 Файл Открыть", DialogResult.No, DialogResult.OK)
        Assert.Equal("Таблица - test.rtf", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("Data\ico\tablica2.png", Obj("Окно1.НадписьТаблицы").Props.Image)
        Assert.Equal("Проверочный параметр", Obj("Окно1.Таблица1").Props.Itemvalue(0, 1))

        ' A file with no table in it fails to open. The title and row 0 still come from test.rtf,
        ' and column 0 is not "1 ".
        IO.File.WriteAllText(DataPath("rtf", "bad.rtf"), "{\rtf1 no table}")
        CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = DataPath("rtf", "bad.rtf")
        Click("Окно1.Инструмент ОткрытьТаблицу", DialogResult.OK)
        IO.File.Delete(DataPath("rtf", "bad.rtf"))
        Assert.Equal("Таблица - test.rtf", Obj("Окно1.Окно1").Props.Text)
        Assert.NotEqual("1 ", Obj("Окно1.Таблица1").Props.Itemvalue(0, 0))
        Assert.Equal("Проверочный параметр", Obj("Окно1.Таблица1").Props.Itemvalue(0, 1))
    End Sub

    <Fact>
    Public Sub TablesSaveUnderTheirTitleOrThroughTheDialog()
        IO.File.Copy(DataPath("rtf", "test.rtf"), DataPath("rtf", "scratch2.rtf"), True)
        ' The title names scratch2.rtf, so СохранитьТаблицу writes there without a dialog. The
        ' edited "saved" text shows up in the file.
        Obj("Окно1.Таблица1").Props.Opentable(DataPath("rtf", "scratch2.rtf"))
        Obj("Окно1.Окно1").Props.Text = "Таблица - scratch2.rtf"
        grid.Rows(0).Cells(1).Value = "saved"
        Click("Окно1.Инструмент СохранитьТаблицу")
        Assert.Contains("saved", IO.File.ReadAllText(DataPath("rtf", "scratch2.rtf")))

        ' Сохранить under the title scratch3 goes through the save dialog, answered OK. The title
        ' is unchanged, and the written file matches scratch2.rtf exactly.
        IO.File.Delete(DataPath("rtf", "scratch3"))
        Obj("Окно1.Окно1").Props.Text = "Таблица - scratch3"
        Click("Окно1.Меню1 Файл Сохранить", DialogResult.OK)
        Assert.Equal("Таблица - scratch3", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal(IO.File.ReadAllText(DataPath("rtf", "scratch2.rtf")), IO.File.ReadAllText(DataPath("rtf", "scratch3")))
        IO.File.Delete(DataPath("rtf", "scratch2.rtf"))
        IO.File.Delete(DataPath("rtf", "scratch3"))
    End Sub

    <Fact>
    Public Sub ClosingWritesTheRecentTableAndTheNextStartReopensIt()
        Dim exitCode As Integer = -1
        ' The child process clicks КнопкаСтол and then closes Окно1 as its close button does. It
        ' must exit with 0 and leave recent.ini in code page 866, starting with the table path,
        ' two "; " fields and the caption and icon.
        RunChild("Окно10КнопкаСтол0 Окно10Окно10.Close", exitCode)
        Assert.Equal(0, exitCode)
        Assert.StartsWith(DataPath("rtf", "rabochij_stol.rtf") & "; ; Рабочий стол; Data\ico\stol.png", IO.File.ReadAllText(DataPath("recent.ini"), Text.Encoding.GetEncoding(866)))
        ' The next start prints "title|caption|icon" as its first line, reopened from recent.ini,
        ' and the file is gone afterwards.
        Assert.Equal("Таблица - rabochij_stol.rtf|Рабочий стол|Data\ico\stol.png", RunChild("").Split({vbLf}, StringSplitOptions.None)(0).Trim())
        Assert.False(IO.File.Exists(DataPath("recent.ini")))

        ' With a copy of the table in Data\save, leaving through Файл Выход writes no recent.ini.
        IO.File.Copy(DataPath("rtf", "rabochij_stol.rtf"), DataPath("save", "rabochij_stol.rtf"))
        RunChild("Окно10КнопкаСтол0 Окно10Меню1_Файл_Выход0")
        IO.File.Delete(DataPath("save", "rabochij_stol.rtf"))
        Assert.False(IO.File.Exists(DataPath("recent.ini")))
    End Sub

    <Fact>
    Public Sub HistoryLoadsOnFocusAndIsCopiedAndDeleted()
        ' histor.log gets two CRLF lines, loaded when the list gets focus. The selected line is
        ' shown in ТекстПуть and copied to the clipboard. Удалить removes only that line, and
        ' УдалитьВсе empties the file.
        IO.File.WriteAllText(DataPath("histor.log"), "Добавлен; a. 1," & vbCrLf & "Удален раздел; b. 2," & vbCrLf)
        Dim list As ListBox = Obj("Окно1.Большой список1")
        Raise(list, "OnGotFocus", EventArgs.Empty)
        Assert.Equal(2, list.Items.Count)
        list.SelectedIndex = 1
        Assert.Equal("Удален раздел; b. 2,", Obj("Окно1.ТекстПуть").Props.Text)
        Click("Окно1.Меню Копировать")
        Assert.Equal("Удален раздел; b. 2,", Clipboard.GetText())
        Click("Окно1.Меню Удалить")
        Assert.Equal("Добавлен; a. 1," & vbCrLf, IO.File.ReadAllText(DataPath("histor.log")))
        Click("Окно1.Меню УдалитьВсе")
        Assert.Equal("", IO.File.ReadAllText(DataPath("histor.log")))
    End Sub
End Class
