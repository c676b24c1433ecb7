' Click handlers for three toolbar items that work on the table Окно1.Таблица1 through objects
' looked up by unique name in RunProj. Each handler returns at once while RunProj.isINITIALIZATED
' is true; otherwise it wraps its work in a PropertysSobyt event record that Zavershit closes. The
' open handler picks an .mdb or .accdb file and loads its KEYROLL table. Depending on the first
' cell, it then either reopens the table named in the window title or retitles the window for the
' new database. The window title thus carries state that the save handler later reads to decide
' whether and where to save.
Partial Module CodeAlg

    Sub Окно10Инструмент_ОткрытьAcces0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Инструмент_ОткрытьAcces0.Click
If RunProj.isINITIALIZATED Then : Return: End If
        Dim sp = New PropertysSobyt(Окно10Инструмент_ОткрытьAcces0.MyObj, e, Nothing, "Клик")

        ' The dialog starts in the project's Data\access folder and lists only Access database
        ' files.
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Initialdirectory = Papks(LCase("папка проекта")) & "Data\access"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filter = "Access база данных|*.mdb;*.accdb"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Title = "База данных Access"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Showdialog()
        ' A Wascancel of "Нет", compared case-insensitively, means a file was chosen; after a
        ' cancel only the event record is closed.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Wascancel) = UCase("Нет")) Then
            ' The name of the table shown now, the second piece of the title split at "- ", is
            ' kept in ПамятьПеременая before anything is reloaded, so it can be reopened below.
            RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2)
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename, "KEYROLL")
            ' A first cell of exactly "1 " after loading KEYROLL makes the handler reopen the
            ' previously shown table instead of keeping the new database.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                ' A result other than "0" is read as the title containing Access, so the earlier
                ' table came from an Access file and its table name is KEYROLL followed by the
                ' НадписьТаблица text.
                If returnBoolean((RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1)) <> "0") Then
                    RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\" & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, "KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text)
                Else
                    RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)
                End If
                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ""
                Return
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - " & RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilename(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename)
                RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = "Data\ico\Database.png"
                RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked = "Да"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ""
                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ""
            End If
        End If
        sp.Zavershit()
    End Sub



    Sub Окно10Инструмент_СоздатьAcces0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Инструмент_СоздатьAcces0.Click
If RunProj.isINITIALIZATED Then : Return: End If
        Dim sp = New PropertysSobyt(Окно10Инструмент_СоздатьAcces0.MyObj, e, Nothing, "Клик")

        ' The title marks the second window as the Access variant, and the СписокAccess list is
        ' raised above its other controls before showing.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = "Access"
        RunProj.GetObjFromUniqName("Окно2.СписокAccess").Props.Bringtofront()
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Show()
        sp.Zavershit()
    End Sub



    Sub Окно10Инструмент_СохранитьТаблицу0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Инструмент_СохранитьТаблицу0.Click
If RunProj.isINITIALIZATED Then : Return: End If
        Dim sp = New PropertysSobyt(Окно10Инструмент_СохранитьТаблицу0.MyObj, e, Nothing, "Клик")

        ' Tables from an Access file, detected through the title as in the open handler, are not
        ' saved here; a message points to the database save commands instead.
        If returnBoolean((RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1)) <> "0") Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Выберите 'Сохранить базу данных' или 'Сохранить как'.", "ок", "информационное", "Keyroll")
        Else
            ' Other tables are written to Data\rtf under the name taken from the title, then the
            ' НадписьТаблицы0 text-change handler is invoked directly with no event arguments.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
            Окно10НадписьТаблицы0_Textchanged(Окно10НадписьТаблицы0, Nothing)
            sp.Zavershit()
        End If
    End Sub
End Module
