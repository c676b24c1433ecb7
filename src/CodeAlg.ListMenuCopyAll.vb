' A click on the popup menu item clears Окно3.Таблица2 and copies every row of Окно1.Таблица1 into
' it, six columns per row, then shows Окно3. ПамятьСтроки serves as the row cursor during the
' copy. Its earlier value is parked in ПамятьПеременая and put back afterwards.
Option Strict Off
Imports System.Math

Partial Module CodeAlg
#Region "Окно10Всплывающее_меню_Список_КопВсе0"
#End Region
    Public Sub Окно10Всплывающее_меню_Список_КопВсе0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_КопВсе0.Click
        ' The handler does nothing at all while this flag is set.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_КопВсе0.MyObj, e, Nothing, "Клик")
        ' The item takes no click while the copy runs, as the loop below lets events in between rows.
        RunProj.GetObjFromUniqName("Окно1.Всплывающее меню Список КопВсе").Props.Enabled = "Нет"
        ' Clearing first makes the target count start at zero, so the loop's count comparison
        ' tracks only copied rows. With an empty source, 0 equals 0 and no row is copied.
        RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Cleartable()
        ' Saves the cursor's current value before it is reused from row "0".
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value
        RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = "0"
        ' Runs until the target has as many rows as the source; ПамятьСтроки is restored after it.
        Do While returnBoolean(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowscount <> RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount)
            System.Windows.Forms.Application.DoEvents()
            ' Only columns 0 to 5 of the cursor row are copied; any further columns are dropped.
            RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowsadd(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 0), _
                                                                        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 1), _
                                                                        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2), _
                                                                        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3), _
                                                                        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4), _
                                                                        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5))
            ' Getnextrow moves the cursor to the next row, searching the whole table.
            RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getnextrow(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, "вся таблица")
            ' This repeats the loop test right after each append, comparing the counts as
            ' upper-cased text. With 3 source rows, rows 0, 1 and 2 are copied, then "3" equals
            ' "3" and the loop ends.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowscount) = UCase(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowscount)) Then
                Exit Do
            End If
        Loop
        RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value
        RunProj.GetObjFromUniqName("Окно1.Всплывающее меню Список КопВсе").Props.Enabled = "Да"
        RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Show()
        ' Closes the event record opened by sobyt at the start.
        sobyt.Zavershit()
    End Sub
End Module
