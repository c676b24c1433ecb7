Partial Module CodeAlg
    Public Sub Окно10Инструмент_Отмена0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10Инструмент_Отмена0.Click
' While the project is initializing, the click is ignored before any event record is made.
If peremens.RunProj.isINITIALIZATED = True Then Exit Sub
Dim sobyt As PropertysSobyt
sobyt = New PropertysSobyt(Окно10Инструмент_Отмена0.MyObj, e, Nothing, "Клик")

' Rowscount includes the new-row line, and both sides are compared as numbers, so this branch runs
' when the remembered ПамятьПеременая value exceeds that count.
If returnBoolean(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount) < ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)) Then
If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1)) = UCase("0")) Then 'проверка где сохранять
' Six blank cells are inserted at the ПамятьСтроки index. Rowsinsert clamps that index to the
' filled-row count and leaves only the new row selected.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsinsert( _
RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, _
"", "", "", "", "", _
"")
' The row above takes, in column 3, the selection state ("Да" or "Нет") that the new row has
' there.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemselected(ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value) - ToDouble("1"), 3) = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemselected(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3)
' The remembered comma-separated values are spread over the selected cells in row-then-column
' order, and the last value lands on the last cell.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selecteditemsvalue = RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value
End If
Else
' An "Access" title marks a database table, so the restored cell is also written back to the file.
If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue( _
RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, _
RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = _
RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value
' The grid row is 0-based while № is 1-based, so the row is raised by one for the WHERE clause and
' lowered again afterwards; grid row 4 updates № 5.
RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value) + ToDouble("1")

' Single quotes in the value are doubled so it stays one SQL literal, e.g. it's becomes 'it''s'.
' The database file is the title text after "- ".
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto( _
"access", _
Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), _
"UPDATE KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & " SET " & RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value & " = '" & Replace(CStr(RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value), "'", "''") & "' WHERE № = " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)

RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value) - ToDouble("1")
Exit Sub
Else
' Without a database, only the grid cell gets the remembered value.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue( _
RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, _
RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = _
RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value
End If

End If
sobyt.Zavershit()
End Sub

    ''' <summary>
    ''' The counterpart of Отмена: puts back the value that Окно10Таблица10_Cellendedit keeps in
    ''' ПамятьВперед, in an Access table also into the database.
    ''' </summary>
    Public Sub Окно10Инструмент_Вперед0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10Инструмент_Вперед0.Click
If peremens.RunProj.isINITIALIZATED = True Then Exit Sub
Dim sobyt As PropertysSobyt
sobyt = New PropertysSobyt(Окно10Инструмент_Вперед0.MyObj, e, Nothing, "Клик")

RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue( _
RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, _
RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = _
RunProj.GetObjFromUniqName("Окно1.ПамятьВперед").Props.Value
If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
' The value and the № are bound, in that order, as the "?" parameters, so no quote doubling is
' needed; grid row 4 again gives № 5.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto( _
"access", _
Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), _
"UPDATE KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & " SET " & RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value & " = ? WHERE № = ?", _
RunProj.GetObjFromUniqName("Окно1.ПамятьВперед").Props.Value, ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value) + ToDouble("1"))
End If
sobyt.Zavershit()
End Sub
End Module
