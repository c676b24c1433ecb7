Partial Module CodeAlg
''' <summary>
''' Copies rows of Окно3.Таблица2 onto the end of Окно1.Таблица1, using two memory objects on Окно1
''' as the source-row counter and the target row count.
''' </summary>
Public Sub Окно30Меню1_КопВсе0_Click(sender As Object, e As EventArgs) Handles Окно30Меню1_КопВсе0.Click
' Nothing happens while RunProj.isINITIALIZATED is set.
If peremens.RunProj.isINITIALIZATED Then Exit Sub
Dim sobyt As New PropertysSobyt(Окно30Меню1_КопВсе0.MyObj, e, Nothing, "Клик")
' The item takes no click while the copy runs, as the loop below lets events in between rows.
peremens.RunProj.GetObjFromUniqName("Окно3.Меню1 КопВсе").Props.Enabled = "Нет"
peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = "0"
' The target row count is both tables' counts minus one; with 3 rows in Таблица1 and 4 in Таблица2
' it is 3 + 4 - 1 = 6.
peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount) + peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowscount) - peremens.toDouble("1")
' The loop runs until Таблица1 holds the target count, so the row count must change on each pass
' or the loop never ends.
Do While peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount <> peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)
Application.DoEvents()
' Appends a row after the last one, filled from columns 1 to 5 of the source row indexed by
' ПамятьЗначение, which starts at 0.
peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsadd(peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) + peremens.toDouble("1"), peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1), peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 2), peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 3), peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 4), peremens.RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 5))
' A column 3 value of "@" in the row before the last is cleared to an empty string.
If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) - peremens.toDouble("1"), 3)) = UCase("@")) Then peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) - peremens.toDouble("1"), 3) = ""
peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = peremens.toDouble(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value) + peremens.toDouble("1")
' This is the loop's stop test again, but compared as upper-cased text.
If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount) = UCase(peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)) Then Exit Do
Loop
' The item is enabled again, and the refresh handler runs with Nothing as its event arguments.
peremens.RunProj.GetObjFromUniqName("Окно3.Меню1 КопВсе").Props.Enabled = "Да"
Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
' Closes the event opened with sobyt; the only exit before it is Exit Do.
sobyt.Zavershit()
End Sub

End Module
