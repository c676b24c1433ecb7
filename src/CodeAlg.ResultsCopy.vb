Partial Module CodeAlg

    ''' <summary>
    ''' Copies columns 1 to 3 of the selected row of Окно3.Таблица2 into a new row of
    ''' Окно1.Таблица1, numbered Getlastrow plus one; the two further cells are passed as empty
    ''' strings.
    ''' </summary>
    Public Sub Окно30Меню1_Копировать0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно30Меню1_Копировать0.Click
        ' Returning here skips the copy and never creates sobyt, so Zavershit is not called.
        If RunProj.isINITIALIZATED Then
            Return
        End If

        '---------------
        Dim sobyt As New PropertysSobyt(Окно30Меню1_Копировать0.MyObj, e, Nothing, "Клик")
        '---------------

        CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Rowsadd(ToDouble(CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Getlastrow("вся таблица")) + ToDouble("1"), CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Itemvalue(CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Selectedrows, 1), CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Itemvalue(CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Selectedrows, 2), CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Itemvalue(CType(RunProj.GetObjFromUniqName("Окно3.Таблица2"), Object).Props.Selectedrows, 3), "", "")

        If returnBoolean(UCase(CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Itemvalue(ToDouble(CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Getlastrow("вся таблица")) - ToDouble("1"), 3)) = UCase("@")) Then
            CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Itemvalue(ToDouble(CType(RunProj.GetObjFromUniqName("Окно1.Таблица1"), Object).Props.Getlastrow("вся таблица")) - ToDouble("1"), 3) = ""
        End If

        '---------------
        sobyt.Zavershit()
        '---------------
    End Sub

End Module
