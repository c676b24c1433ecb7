' Click handlers that clear a saved history list, blank stored fields, and switch the shared table
' Таблица1 between an Access table and rtf files. Each handler does nothing while
' RunProj.isINITIALIZATED is set, creates a PropertysSobyt before its work and calls Zavershit
' after it, and reaches controls only through RunProj.GetObjFromUniqName. The protection and
' explorer handlers follow the same flow: the ГалочкаБаза checkbox picks the Access or the rtf
' source, the marker handler plants "1 " first, and the label НадписьТаблицы is updated last.
Partial Module CodeAlg

    Public Sub Окно10Меню_УдалитьВсе0_Click(sender As Object, e As EventArgs) Handles Окно10Меню_УдалитьВсе0.Click

        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As New PropertysSobyt(Окно10Меню_УдалитьВсе0.MyObj, e, Nothing, "Клик")

        ' The list is emptied before saving, so histor.log in the project folder is written from
        ' the now-empty Items with the "по умолчанию" setting.
        RunProj.GetObjFromUniqName("Окно1.Большой список1").Props.Clear()

        RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(Papks(LCase("папка проекта")) & "Data\histor.log", RunProj.GetObjFromUniqName("Окно1.Большой список1").Props.Items, "по умолчанию")


        sobyt.Zavershit()
    End Sub


    Public Sub Окно10КнопкаОбновить0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаОбновить0.Click

        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As New PropertysSobyt(Окно10КнопкаОбновить0.MyObj, e, Nothing, "Клик")

        ' Blanks all four memory fields and, below, the two text boxes; the table, captions and
        ' label are left as they are.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = ""
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ""
        RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = ""
        RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value = ""


        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = ""
        RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = ""

        sobyt.Zavershit()
    End Sub

    Public Sub Окно10КнопкаТаблПров0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаТаблПров0.Click

        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As New PropertysSobyt(Окно10КнопкаТаблПров0.MyObj, e, Nothing, "Клик")

        ' Plants the marker "1 " in cell (0,0). The protection and explorer handlers call this
        ' before OpenAccess and then compare the cell to "1 " ignoring case, so their branch
        ' depends on whether OpenAccess changed that cell.
        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0) = "1 "

        sobyt.Zavershit()
    End Sub

    Public Sub Окно10КнопкаЗащита0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаЗащита0.Click

        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As New PropertysSobyt(Окно10КнопкаЗащита0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) = True Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL1")
            ' Marker still present: opens an rtf under Data\rtf\ named by piece 2 of the Окно1
            ' caption split on "- ". A caption such as "Таблица - zashhita_sistemy.rtf", set by
            ' the other branch, gives that rtf. The handler returns at once, so the label updates
            ' at the end do not run.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                ' Records "1 " on Окно3 for KEYROLL1; the explorer handler writes "2 " for
                ' KEYROLL2.
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "1 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\zashhita_sistemy.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - zashhita_sistemy.rtf"
        End If
        ' The old label text is saved to ПамятьЗначение before the button's text and image
        ' overwrite it; swapping these lines would store the new text instead.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаЗащита").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаЗащита").Props.Image

        sobyt.Zavershit()
    End Sub

    Public Sub Окно10КнопкаПроводник0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаПроводник0.Click

        If RunProj.isINITIALIZATED Then Exit Sub

        Dim sobyt As New PropertysSobyt(Окно10КнопкаПроводник0.MyObj, e, Nothing, "Клик")

        ' Same flow as the protection handler, but with table KEYROLL2, Окно3 marker "2 " and
        ' provodnik_explorer.rtf.
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) = True Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL2")
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "2 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\provodnik_explorer.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - provodnik_explorer.rtf"
        End If

        ' As in the protection handler, the previous label text is kept before the explorer
        ' button's text and image replace it.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаПроводник").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаПроводник").Props.Image


        sobyt.Zavershit()
    End Sub


End Module
