''' <summary>
''' Checks undo and redo of cell edits and of row deletes on Таблица1. The constructor selects the
''' list tab and clicks КнопкаЗащита before each test. The program is built only once for all tests,
''' so each test reaches the table through the same shared objects. Rows 0 to 2 are expected to be
''' there, and row 1 column 1 is expected to hold "Запретить редактор реестра" before any edit.
''' </summary>
Public Class EditTests
    Private ReadOnly grid As DataGridView

    Public Sub New()
        BringUp()
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        Click("Окно1.КнопкаЗащита")
        grid = Obj("Окно1.Таблица1")
    End Sub

    <Fact>
    Public Sub EditingACellIsUndoneAndRedone()
        ' A value written straight into the cell differs from what the table reports: the
        ' Itemvalue check below still expects "2" in column 0. TypeInto commits column 1 by moving
        ' the current cell to column 2.
        grid.Rows(1).Cells(0).Value = "9"
        TypeInto(grid, 1, 1, "Новый комментарий")
        Assert.Equal("2", Obj("Окно1.Таблица1").Props.Itemvalue(1, 0))
        Assert.Equal("Комментарий", Obj("Окно1.ПамятьТип").Props.Value)
        ' The typed edit must leave both Отмена and Вперед enabled. Undo then brings back the old
        ' comment, and redo brings back the new one.
        Dim undo As ToolStripItem = Obj("Окно1.Инструмент Отмена"), redo As ToolStripItem = Obj("Окно1.Инструмент Вперед")
        Assert.True(undo.Enabled And redo.Enabled)
        undo.PerformClick()
        Assert.Equal("Запретить редактор реестра", Obj("Окно1.Таблица1").Props.Itemvalue(1, 1))
        redo.PerformClick()
        Assert.Equal("Новый комментарий", Obj("Окно1.Таблица1").Props.Itemvalue(1, 1))
    End Sub

    <Fact>
    Public Sub ADeletedRowIsPutBackAndAllRowsDelete()
        ' Snapshot of row 1's six cells joined by commas, so that after undo the restored row can
        ' be compared field by field.
        Dim row1 As String = String.Join(",", Enumerable.Range(0, 6).Select(Function(c) grid.Rows(1).Cells(c).Value))
        grid.CurrentCell = grid.Rows(1).Cells(2)
        Click("Окно1.Всплывающее меню Список СтрокаDell")
        ' Getlastrow drops from "3" to "2" after the delete and returns to "3" after Отмена.
        Assert.Equal("2", Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Assert.Equal("Да", Obj("Окно1.Инструмент Отмена").Props.Enabled)
        Click("Окно1.Инструмент Отмена")
        Assert.Equal("3", Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Assert.Equal(row1, String.Join(",", Enumerable.Range(0, 6).Select(Function(c) grid.Rows(1).Cells(c).Value)))

        ' With Настройки Вид clicked, a delete leaves Отмена disabled ("Нет"). The second click
        ' switches it back before УдлВсе empties the table to "0".
        Click("Окно1.Меню1 Настройки Вид")
        grid.CurrentCell = grid.Rows(0).Cells(2)
        Click("Окно1.Всплывающее меню Список СтрокаDell")
        Assert.Equal("Нет", Obj("Окно1.Инструмент Отмена").Props.Enabled)
        Click("Окно1.Меню1 Настройки Вид")
        Click("Окно1.Всплывающее меню Список УдлВсе")
        Assert.Equal("0", Obj("Окно1.Таблица1").Props.Getlastrow(""))
    End Sub
End Class
