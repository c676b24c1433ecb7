Partial Module CodeAlg




#Region "Окно10Всплывающее_меню_Список_КопЗапрос0"
    Public Sub Окно10Всплывающее_меню_Список_КопЗапрос0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_КопЗапрос0.Click
        ' While RunProj.isINITIALIZATED is set, the click does nothing, and no Sobyt is created.
        If RunProj.isINITIALIZATED Then
            Return
        End If
        Dim Sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_КопЗапрос0.MyObj, e, Nothing, "Клик")


        ' UCase is applied to both sides, and the target is cleared only when row 0, column 2 is
        ' empty.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(0, 2)) = UCase("")) Then
            RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Cleartable()
        End If

        ' The row index is reread from ПамятьСтроки for each cell, and columns 0 through 5 become
        ' one new row in the same order.
        RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowsadd(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 0), RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 1), RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2), RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3), RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4), RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5))

        RunProj.GetObjFromUniqName("Окно3.Окно3").Props.Show()
        ' Zavershit is reached only after the copy and Show have run.
        Sobyt.Zavershit()
    End Sub
#End Region

End Module
