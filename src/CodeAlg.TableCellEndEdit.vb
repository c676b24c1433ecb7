Partial Module CodeAlg

    ''' <summary>
    ''' Runs when a cell edit in Окно10Таблица10 ends. It keeps the edited value in ПамятьВперед and
    ''' picks the column's field name. The value is then written to the Access table, or, for other
    ''' tables, column 0 of the row is renumbered.
    ''' </summary>
    Public Sub Окно10Таблица10_Cellendedit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Окно10Таблица10.CellEndEdit
        If RunProj.isINITIALIZATED Then
            'ИЗМЕНЕНИЯ В БД ЗАБЛОКИРОВАНЫ
        Else
            Dim sobyt As New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Конец редактирования ячеки")
            ' The value is read from Таблица1 at the row and column held in ПамятьСтроки and
            ' ПамятьСтолба.
            RunProj.GetObjFromUniqName("Окно1.ПамятьВперед").Props.Value = New Object() {RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value)}
            RunProj.GetObjFromUniqName("Окно1.Инструмент Вперед").Props.Enabled = New Object() {"Да"}
            RunProj.GetObjFromUniqName("Окно1.Инструмент Отмена").Props.Enabled = New Object() {"Да"}
            ' Each check compares the column index as upper-cased text and maps it to a field name
            ' in ПамятьТип: 0 "№", 1 "Комментарий", 2 "Раздел", 3 "Имя", 4 "Тип", 5 "Значение".
            ' Any other column leaves ПамятьТип with its previous value.
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("0")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"№"}
            End If
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("1")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"Комментарий"}
            End If
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("2")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"Раздел"}
            End If
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("3")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"Имя"}
            End If
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("4")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"Тип"}
            End If
            If peremens.returnBoolean(ucase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = ucase("5")) Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = New Object() {"Значение"}
            End If
            ' A result other than "0" means the window caption contains "Access", so the edit goes
            ' to the database.
            If peremens.returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1) <> "0") Then
                ' ПамятьСтроки is raised by one and keeps the new value, which becomes the № in
                ' the WHERE clause, so row index 4 updates the record with № = 5.
                RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = New Object() {peremens.ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value) + peremens.ToDouble("1")}
                ' The file is Data\access\ plus part 2 of the caption split on "- ", and the table
                ' is KEYROLL plus the НадписьТаблица text. Each single quote in the value is
                ' doubled, so O'Neil is sent as 'O''Neil'.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto("access", peremens.Papks(LCase("папка проекта")) & "Data\" & "access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), "UPDATE KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & " SET " & RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value & " = '" & Replace("" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(sobyt.ParamyUp(peremens.MyZnak & "НОМЕР СТРОКИ"), RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value), "'", "''") & "' WHERE № = " & RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value)
            Else
                ' For other tables, column 0 of the edited row is set to its index plus one, so
                ' row 2 gets 3.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(sobyt.ParamyUp(peremens.MyZnak & "НОМЕР СТРОКИ"), 0) = peremens.ToDouble(sobyt.ParamyUp(peremens.MyZnak & "НОМЕР СТРОКИ")) + peremens.ToDouble("1")
            End If
            sobyt.Zavershit()
        End If
    End Sub
End Module
