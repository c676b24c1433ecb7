' Two click handlers fill the shared table object "Окно1.Таблица1" from either an Access table or
' an RTF file, depending on whether "Окно1.ГалочкаБаза" is checked. Each returns at once while
' RunProj.isINITIALIZATED is set, and otherwise wraps its work in a PropertysSobyt that Zavershit
' closes. Before loading from Access, each runs Окно10КнопкаТаблПров0_Click. On success, each
' saves the current heading text of "Окно1.НадписьТаблицы" and then copies its own button's text
' and image into that heading.
Partial Module CodeAlg

    Public Sub Окно10КнопкаПаналь0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаПаналь0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаПаналь0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL7")

            ' UCase on both sides makes this a case-insensitive match of the first cell against "1
            ' ".
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                ' Opens an RTF file from Data\rtf whose name is cut out of the current
                ' "Окно1.Окно1" title, using "- " as the separator.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                ' Returning here leaves the heading label and ПамятьЗначение unchanged, and
                ' Zavershit is not reached.
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "7 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\panel_upravlenija.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - panel_upravlenija.rtf"
        End If
        ' The old heading text is saved before lines below overwrite it.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаПаналь").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаПаналь").Props.Image

        sobyt.Zavershit()
    End Sub

    ''' <summary>
    ''' Same flow as the handler above, but with table KEYROLL8, label "8 " and
    ''' nastrojka_windows.rtf.
    ''' </summary>
    Public Sub Окно10КнопкаНастройка0_Click(sender As Object, e As EventArgs) Handles Окно10КнопкаНастройка0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаНастройка0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL8")

            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                ' As above, this early return also skips the heading update and Zavershit.
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "8 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\nastrojka_windows.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - nastrojka_windows.rtf"
        End If
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаНастройка").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаНастройка").Props.Image

        sobyt.Zavershit()
    End Sub
End Module
