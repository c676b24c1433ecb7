' Opens a table file through the project's open dialog when the tool-window button is clicked,
' first offering to save the current table if its saved copy has changed. All controls and helpers
' are looked up by unique name through RunProj, and the event is wrapped in a PropertysSobyt that
' is finished only at the handler's end.
Partial Module CodeAlg

    Public Sub Окно10Инструмент_ОткрытьТаблицу0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10Инструмент_ОткрытьТаблицу0.Click
        ' The click is ignored while RunProj.isINITIALIZATED is true.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10Инструмент_ОткрытьТаблицу0.MyObj, e, Nothing, "Клик")

        ' The save check runs only when Indexofignorecase, searching the main window caption for
        ' "Access" from position 1, returns 0.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1)) = UCase("0")) Then
            ' The table is saved as "<label>1.rtf" in the temporary folder so its size can be
            ' compared with the earlier "<label>.rtf" copy there.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable(Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "1.rtf")
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilesize(Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ".rtf") <> RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilesize(Papks(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "1.rtf")) Then
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Сохранить изменение в списке" & vbNewLine & RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "да нет отмена", "вопросительное", "Keyroll")
            End If
            ' Cancel returns at once, so Zavershit is never reached.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then Exit Sub
            ' A yes saves into Data\rtf under the part of the caption that Split returns for "- "
            ' and 2.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wasyes) Then RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable(Papks(LCase("папка проекта")) & "Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
        End If

        RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked = "Нет"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Initialdirectory = Papks(LCase("папка проекта")) & "Data\rtf"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filter = "Таблица|*.rtf;*.odt;*.docx;*.tab|Все файлы|*.*"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Title = "Файл Таблицы"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Showdialog()

        ' The dialog reports "Нет" for Wascancel when a file was chosen.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Wascancel) = UCase("Нет")) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename)
            ' A first cell of "1 " restores that cell from ПамятьПеременая, clears the memory
            ' value and returns without Zavershit.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0) = RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value
                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ""
                Exit Sub
            Else
                ' For example, choosing "Склад.rtf" sets the caption to "Таблица - " followed by
                ' the name Getfilename returns.
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - " & RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilename(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename)
                RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = "Data\ico\tablica2.png"
                RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked = "Нет"
            End If
        End If

        ' Reached only when neither early return happened, including when the dialog was
        ' cancelled.
        sobyt.Zavershit()
    End Sub

End Module
