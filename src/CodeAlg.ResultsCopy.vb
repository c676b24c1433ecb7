' On a click, copies columns 1 to 3 of the row selected in Окно3.Таблица2 into a new row of
' Окно1.Таблица1, added at one past the index Getlastrow returns for the whole table, with the
' last two cells empty. Each copy runs between building a PropertysSobyt for the "Клик" event and
' calling its Zavershit.
Partial Module CodeAlg

    Public Sub Окно30Меню1_Копировать0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно30Меню1_Копировать0.Click
        ' Returning here skips the copy and never creates sobyt, so Zavershit is not called.
        If RunProj.isINITIALIZATED Then
            Return
        End If

        '---------------
        Dim sobyt As New PropertysSobyt(Окно30Меню1_Копировать0.MyObj, e, Nothing, "Клик")
        '---------------

        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsadd(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) + ToDouble("1"), RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Selectedrows, 1), RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Selectedrows, 2), RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Selectedrows, 3), "", "")

        ' Getlastrow is read again after Rowsadd, so this index is taken from the table with the
        ' new row already added. If column 3 there holds "@", that cell is cleared.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) - ToDouble("1"), 3)) = UCase("@")) Then
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) - ToDouble("1"), 3) = ""
        End If

        '---------------
        sobyt.Zavershit()
        '---------------
    End Sub

End Module
