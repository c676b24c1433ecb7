' Two click handlers each load a table into the main grid. When the database checkbox is clear,
' they open the RTF file for their category. When it is ticked, they open a numbered Access table
' instead: KEYROLL9 for restrictions and KEYROLL10 for the processor. Both skip all work while the
' project is initializing and wrap the rest in a click event object. After loading, they swap the
' table caption for the button's own text and image. The previous caption is stored in a memory
' value first.
Partial Module CodeAlg
    Sub Окно10КнопкаЗапрет0_Click(sender As Object, e As System.EventArgs) Handles Окно10КнопкаЗапрет0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobs As New PropertysSobyt(Окно10КнопкаЗапрет0.MyObj, e, Nothing, "Клик")
        ' When the database checkbox is set, the table-check handler runs before the Access table
        ' is loaded, and the loaded table then replaces whatever the grid showed.
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL9")

            ' A first cell of "1 " (compared case-insensitively) makes the handler reopen the RTF
            ' file named after "- " in the window title and return at once, leaving the caption
            ' and memory value untouched and skipping Zavershit.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                ' Records which Access table number is shown, kept as text with a trailing space.
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "9 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\zapret.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - zapret.rtf"
        End If
        ' The old caption must be saved before the next line overwrites it.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаЗапрет").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаЗапрет").Props.Image
        sobs.Zavershit()
    End Sub
    Sub Окно10КнопкаПроцесор0_Click(sender As Object, e As System.EventArgs) Handles Окно10КнопкаПроцесор0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobs As New PropertysSobyt(Окно10КнопкаПроцесор0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL10")
            ' Same first-cell check as the restrictions handler, here applied to KEYROLL10.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "10 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\processor.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - processor.rtf"
        End If
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаПроцесор").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаПроцесор").Props.Image
        sobs.Zavershit()
    End Sub


End Module
