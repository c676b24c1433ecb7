' Handles the create-table tool click. When searching the title for Access gives 0, it compares
' the table with its saved copy and asks whether to keep changes. It then opens the second window
' for a new .rtf table, and the event object created first is closed last.
Partial Module CodeAlg

    Public Sub Окно10Инструмент_СоздатьТаблицу0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10Инструмент_СоздатьТаблицу0.Click
        ' Clicks that arrive while the project is still initializing are ignored.
        If (RunProj.isINITIALIZATED) Then Exit Sub
        Dim Sobyt As New PropertysSobyt(Окно10Инструмент_СоздатьТаблицу0.MyObj, e, , "Клик")
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "Access", 1)) = UCase("0")) Then
            ' The table is saved to a temporary copy with suffix 1 so its size can be compared
            ' with the earlier .rtf of the same name.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable(Papks.Item(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "1.rtf")
            ' A size difference is taken as unsaved edits.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilesize(Papks.Item(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ".rtf") <> RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilesize(Papks.Item(LCase("_временная папка")) & RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "1.rtf")) Then
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Сохранить изменение в списке" & vbCrLf & RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "да нет отмена", "вопросительное", "Keyroll")
            End If
            ' Cancel stops here, before the second window opens.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then Exit Sub
            ' Yes saves into Data\rtf under the part of the title that Split returns for separator
            ' "- " and index 2.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wasyes) Then RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable(Papks(LCase("папка проекта")) & "Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
        End If

        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ".rtf"
        RunProj.GetObjFromUniqName("Окно2.СписокTxt").Props.Bringtofront()
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Show()
        Sobyt.Zavershit()
    End Sub

End Module
