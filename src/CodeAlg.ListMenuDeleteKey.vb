' Deletes a registry key picked from the list's popup menu, after the user confirms it, by running
' reg.exe and reading its console output. The handler refreshes the view, remembers a description
' of the selection and asks for confirmation. It then runs the delete and judges the result by
' searching the output text for keywords. A success is logged to a history file and the view is
' refreshed again. An error reply shows the relevant part of the output.
Partial Module CodeAlg
    Public Sub Окно10Всплывающее_меню_Список_УдалитьРаздел0_Click(sender As Object, e As EventArgs) Handles Окно10Всплывающее_меню_Список_УдалитьРаздел0.Click
        ' Does nothing while the project is still initializing.
        If RunProj.isINITIALIZATED Then Return
        ' Wraps this click as a "Клик" event. It is closed by Zavershit at the end of the handler.
        Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_УдалитьРаздел0.MyObj, e, Nothing, "Клик") 'код №2001

        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
        ' Builds the description before the key is deleted, so the log can still name it later.
        ' For example, label text "A" and selected value "B" give "A. B".
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ". " & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selecteditemsvalue 'код №2002
        ' Commas in the stored description become dots before it is written to the log line.
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value,",",".") 'код №2003
        ' The yes/no dialog shows the segment at index 1 of ТекстПуть split on "/".
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Вы уверены, что хотите удалить раздел реестра:" & vbNewLine & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text,"/",1),"да нет","внимание","Keyroll") 'код №2200
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wasyes) Then 'код №1702
            ' The key is read from column 2 of the row whose index is held in ПамятьСтроки. It is
            ' quoted so that spaces survive. /f stops reg.exe from prompting, and cp866 decodes
            ' its console output into ТекстДаные.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe","DELETE " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value,2) ) & "  /f ","cp866") 'код №2004
            ' Success is recognised only by "успешно" in the output. Any search result other than
            ' "0" counts as found.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text,"успешно",1) <> "0") Then 'код №1702
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "обычный","Keyroll") 'код №2300
                ' Appends "Удален раздел; <description>. <current time>," and a newline to
                ' Data\histor.log in the project folder.
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Appendtext(peremens.Papks(LCase("папка проекта")) & "Data\histor.log", "Удален раздел; " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value & ". " & RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Now & "," & vbNewLine & "", "по умолчанию") 'код №2200
                Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
            Else 'код №1702
                ' Output containing neither keyword produces no message.
                If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text,"Ошибка",1) <> "0") Then 'код №1702
                    If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text,"REG DELETE",1) <> "0") Then 'код №1702
                        ' When the output mentions "REG DELETE", only its first line is shown.
                        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text,1), "ок", "ошибка","KeyRoll") 'код №2300
                        ' This jump passes over sobyt.Zavershit.
                        GoTo Конец
                    Else 'код №1702
                        ' Any other error output is shown whole, trimmed.
                        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text), "ок", "ошибка","Keyroll") 'код №2300
                    End If 'код №1702
                End If 'код №1702
            End If 'код №1702
        End If 'код №1702


        ' Reached on every path except the jump to Конец.
        sobyt.Zavershit() 'код №2000
Конец:  'код №1000
    End Sub
End Module
