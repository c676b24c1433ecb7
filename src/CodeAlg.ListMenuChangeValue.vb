' Handles the popup menu's change command for the list on Окно1: it confirms with the user, then
' adds a registry key with the reg tool or hands off to an input handler, and reports the outcome.
' Both paths read their result from ТекстДаные: text containing "успешно" is logged to
' Data\histor.log and shown, and text containing "Ошибка" is shown as an error. The handler reads
' the list row whose index is held in ПамятьСтроки, and the key path comes from ТекстПуть.
Imports Microsoft.Win32
Imports System

Partial Module CodeAlg

    ''' <summary>
    ''' Control leaves early on cancel, on a recognised result of the direct reg add, or on a
    ''' first-line error message.
    ''' </summary>
    Public Sub Окно10Всплывающее_меню_Список_Изменение0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_Изменение0.Click
        'sender - объект (Кнопка, Таймер, Менюшка. Который вызвал событие.
        'e - Здесь передаются параметры разные. для клавиатуры например EventArgs


        If RunProj.isINITIALIZATED Then Exit Sub

        ' This event object is finished by Zavershit at the end; the Exit Sub paths above that
        ' point return without reaching it.
        Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_Изменение0.MyObj, e, Nothing, "Клик")

        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

        ' Builds the log label from the table caption and the selected value, e.g. caption "X" and
        ' value "1,5" give "X. 1,5".
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ". " & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selecteditemsvalue()
        ' Commas become dots ("X. 1.5"), because every log entry written below is terminated by a
        ' comma.
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, ",", ".")

        ' Asks for confirmation with ok/cancel buttons, showing the current ТекстПуть.
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Добавить параметр в реестр" & vbNewLine & RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "ок отмена", "вопросительное", "Keyroll")

        ' Cancelling stops here, before any registry command runs.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) = True Then Exit Sub

        ' If columns 3, 4 and 5 of the remembered row are all empty, only the key from column 2 is
        ' created directly; otherwise control skips to the path-part check below.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3)) = UCase("") And UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4)) = UCase("") And UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5)) = UCase("")) = True Then
            ' Runs reg add with the quoted column 2 value, decodes its console output as cp866,
            ' and stores it in ТекстДаные for the checks that follow.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg", "add " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)), "cp866")
            ' The search starts at position 1, and any result other than "0" counts as found.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "успешно", 1) <> "0") Then


                ' Appends a line such as "Добавлен; X. 1.5. <current date>," to Data\histor.log in
                ' the project folder.
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Appendtext(Papks(LCase("папка проекта")) & "Data\histor.log", "Добавлен; " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value() & ". " & RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Now & "," & vbNewLine & "", "по умолчанию")


                ' Shows the command output, then runs the same handler that was called at the
                ' start.
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "обычный", "Keyroll")
                Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)


                Exit Sub
            End If

            ' Output with neither "успешно" nor "Ошибка" does not exit; it falls through to the
            ' path-part check below.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Ошибка", 1) <> "0") Then
                ' When the output also contains "REG ADD", only its first line is shown instead of
                ' the whole text.
                If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG ADD", 1) <> "0") Then
                    RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1), "ок", "ошибка", "KeyRoll")
                    Exit Sub
                End If

                'Отобразить себя или сообщение
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text), "ок", "ошибка", "Keyroll")
                ' When the error text does not mention REG ADD, the whole output is shown trimmed.
                Exit Sub
            End If
        End If


        'Выполнить код на основе индекса строки

        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Splitcount(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "/")) = UCase("2")) Then
            Окно10КнопкаВоод0_Click(Окно10КнопкаВоод0, Nothing)
        End If
        'Выполнить код на основе индекса строки
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Splitcount(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "/")) = UCase("1")) Then
            Окно10КнопкаВоодУмолчание0_Click(Окно10КнопкаВоодУмолчание0, Nothing)
        End If

        ' The handler picked above depends on how many "/"-separated parts ТекстПуть has: 2 parts
        ' runs Окно10КнопкаВоод0 and 1 part runs Окно10КнопкаВоодУмолчание0. ТекстДаные is then
        ' checked the same way as after the direct reg add.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "успешно", 1) <> "0") Then
            ' Uses the same log line format as the direct reg add branch.
            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Appendtext(Papks(LCase("папка проекта")) & "Data\histor.log", "Добавлен; " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value() & ". " & RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Now & "," & vbNewLine & "", "по умолчанию")

            'Отобразить себя или сообщение
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "обычный", "Keyroll")
            Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
        Else
            ' If neither marker is found, nothing is shown.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Ошибка", 1) <> "0") Then
                If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG ADD", 1) <> "0") Then
                    ' Shows only the first line of output that mentions REG ADD.
                    RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1), "ок", "ошибка", "Keyroll")
                    Exit Sub
                End If

                'Отобразить себя или сообщение
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text), "ок", "ошибка", "Keyroll")
            End If
        End If
        ' Reached only when none of the Exit Sub statements above ran.
        sobyt.Zavershit()
    End Sub

End Module
