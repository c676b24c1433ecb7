''' <summary>
''' Checks the Окно30Окно30 window, whose Таблица2 collects rows copied from Таблица1 in Окно1, and
''' checks the search box of Окно1. One row or all rows go to Таблица2 and a selected row comes
''' back. A copy that starts itself again is ended, and rows are deleted. The checkbox, a resize and
''' closing then act on that window. The constructor opens the Закладки_Список0 tab and loads the
''' three-row table of КнопкаЗащита, so every test starts from the same rows.
''' </summary>
Public Class ResultsTests
    Private ReadOnly grid As DataGridView, results As DataGridView

    Public Sub New()
        BringUp()
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        Click("Окно1.КнопкаЗащита")
        grid = Obj("Окно1.Таблица1")
        results = Obj("Окно3.Таблица2")
    End Sub

    <Fact>
    Public Sub RowsGoToTheResultsWindowAndBack()
        ' КопЗапрос copies only the current row, here index 2, whose column 3 holds
        ' DisableTaskMgr; КопВсе then fills Таблица2 with all three rows.
        grid.CurrentCell = grid.Rows(2).Cells(1)
        Click("Окно1.Всплывающее меню Список КопЗапрос")
        Assert.True(CodeAlg.Окно30Окно30.Visible)
        Assert.Equal(150, CodeAlg.Окно30Окно30.Left)
        Assert.Equal("1", Obj("Окно3.Таблица2").Props.Getlastrow(""))
        Assert.Equal("DisableTaskMgr", Obj("Окно3.Таблица2").Props.Itemvalue(0, 3))
        Click("Окно1.Всплывающее меню Список КопВсе")
        Assert.Equal("3", Obj("Окно3.Таблица2").Props.Getlastrow(""))

        ' Copying back appends row index 3 numbered "4", and a value name of "@" arrives as an
        ' empty column 3.
        results.Rows(1).Cells(3).Value = "@"
        Obj("Окно3.Таблица2").Props.Selectedrows = "1"
        Click("Окно3.Меню1 Копировать")
        Assert.Equal("4", Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Assert.Equal({"4", "Запретить редактор реестра", "", ""}, {0, 1, 3, 5}.Select(Function(c) CStr(Obj("Окно1.Таблица1").Props.Itemvalue(3, c))))
        ' The item clicked again as the copy adds its first row: a copy that would not end is ended after 20 rows.
        Dim copyAll As ToolStripItem = Obj("Окно3.Меню1 КопВсе"), clicked As Boolean
        Dim again As DataGridViewRowsAddedEventHandler = Sub()
                                                              If clicked AndAlso grid.Rows.Count > 20 Then Obj("Окно1.ПамятьПеременая").Props.Value = CStr(grid.Rows.Count)
                                                              If clicked Then Return
                                                              clicked = True
                                                              CType(copyAll.Owner, ToolStripDropDown).Show(results, Point.Empty)
                                                              MouseClick(copyAll.Owner, copyAll.Bounds)
                                                              copyAll.Owner.Hide()
                                                          End Sub
        AddHandler grid.RowsAdded, again
        Click("Окно3.Меню1 КопВсе")
        RemoveHandler grid.RowsAdded, again
        ' The nested click adds nothing: Таблица1 goes from 4 rows to 7, the three rows of
        ' Таблица2, and the "@" row lands at index 5.
        Assert.True(clicked And copyAll.Enabled)
        Assert.Equal("7", Obj("Окно1.Таблица1").Props.Getlastrow(""))
        Assert.Equal("", Obj("Окно1.Таблица1").Props.Itemvalue(5, 3))
        Assert.Equal("NoDriveTypeAutoRun", Obj("Окно1.Таблица1").Props.Itemvalue(4, 3))
        ' Удалить removes the selected index 1, so the former index 2, DisableTaskMgr, moves up to
        ' it.
        Click("Окно3.Меню1 Удалить")
        Assert.Equal("2", Obj("Окно3.Таблица2").Props.Getlastrow(""))
        Assert.Equal("DisableTaskMgr", Obj("Окно3.Таблица2").Props.Itemvalue(1, 3))

        CType(Obj("Окно3.Галочка1"), CheckBox).Checked = True
        Assert.True(CodeAlg.Окно30Окно30.TopMost)
        CType(Obj("Окно3.Галочка1"), CheckBox).Checked = False
        Assert.False(CodeAlg.Окно30Окно30.TopMost)
        ' A resize of Окно30 sets column 5 of Таблица1 anew from the width of Окно10: 700 at 1100,
        ' replacing the 100 set just before.
        CodeAlg.Окно10Окно10.Width = 1100
        grid.Columns(5).Width = 100
        CodeAlg.Окно30Окно30.Width += 10
        Assert.Equal(700, grid.Columns(5).Width)
        CodeAlg.Окно10Окно10.Width = 1000
        CodeAlg.Окно30Окно30.Close()
        Assert.False(CodeAlg.Окно30Окно30.Visible)
        Assert.Equal("0", Obj("Окно3.Таблица2").Props.Getlastrow(""))
    End Sub

    <Fact>
    Public Sub SearchSelectsTheCellThatHoldsTheText()
        ' The search selects the cell that contains the text, here row 2 column 1; an empty search
        ' writes "Ничто" into the box.
        Obj("Окно1.ТекстЗапросов").Props.Text = "диспетчер"
        Click("Окно1.КнопкаВывод")
        Assert.Equal({2, 1}, {grid.CurrentCell.RowIndex, grid.CurrentCell.ColumnIndex})
        Assert.True(grid.CurrentCell.Selected)
        Obj("Окно1.ТекстЗапросов").Props.Text = ""
        Click("Окно1.КнопкаВывод")
        Assert.Equal("Ничто", Obj("Окно1.ТекстЗапросов").Props.Text)
    End Sub
End Class
