' Handlers for three events of the table Окно10Таблица10, sharing state through Окно1 objects.
' CellEnter stores the entered row in ПамятьСтроки and shows columns 2 and 3 of Таблица1 for that
' row, joined by "/", in ТекстПуть. KeyDown on Enter and CellBeginEdit both read that stored row,
' so they depend on CellEnter having run first. Each handler returns at once while
' RunProj.isINITIALIZATED is true.
Imports System.Windows.Forms 
Imports System.Data.OleDb
Imports System.xml
Imports System.Runtime.InteropServices
Imports Kennedy.ManagedHooks


Partial Module CodeAlg

    Sub Окно10Таблица10_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Окно10Таблица10.KeyDown
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim g = New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Нажатие вниз кнопки")
        ' From here on, any runtime error skips to the next statement, so g.Zavershit() still runs
        ' after a failed call.
        On Error Resume Next
        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()
        ' The key name is upper-cased on both sides, so the match ignores case.
        If returnBoolean(UCase(g.ParamyUp(MyZnak & "НАЖАТАЯ КЛАВИША")) = UCase("enter")) Then

            Окно10Таблица10_Rowheadermouseclick(Окно10Таблица10, Nothing)

            ' This is an assignment, not a comparison. With ПамятьСтроки = 5, row 4 takes row 5's
            ' Itemselected value for columns 0 to 5.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemselected(
            ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value) - ToDouble("1") _
            , "0,1,2,3,4,5") _
            = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemselected(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value,
            "0,1,2,3,4,5")

        End If
        g.Zavershit()
    End Sub

    Sub Окно10Таблица10_Cellenter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Окно10Таблица10.CellEnter
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim g = New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Ячейка в фокусе")

        RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = g.ParamyUp(MyZnak & "НОМЕР СТРОКИ")

        RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text = (RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) _
            & "/" & (RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3))
        g.Zavershit()
    End Sub

    Sub Окно10Таблица10_Cellbeginedit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles Окно10Таблица10.CellBeginEdit
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim g = New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Начало редактирования ячейки")

        ' Column and row numbers come from the event through g.ParamyUp.
        RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = g.ParamyUp(MyZnak & "НОМЕР СТОЛБЦА")
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = g.ParamyUp(MyZnak & "НОМЕР СТРОКИ")

        ' Saves the cell's current value in ПамятьОтмена before editing. The row comes from
        ' ПамятьСтроки, not from the row number stored in ПамятьПеременая just above.
        RunProj.GetObjFromUniqName("Окно1.ПамятьОтмена").Props.Value = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value)
        g.Zavershit()
    End Sub

End Module
