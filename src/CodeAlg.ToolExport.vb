Imports System.Net.Sockets

Partial Module CodeAlg

    '-----------------------------------------Окно10ИнструментовРегЭкспорт0
    ' Окно10ИнструментовРегЭкспорт0 В этом объекте (Окно10ИнструментовРегЭкспорт0) произошло событие Клик
    Public Sub Окно10ИнструментовРегЭкспорт0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10ИнструментовРегЭкспорт0.Click
        ' Clicks raised during initialization are ignored.
        If RunProj.isINITIALIZATED Then Exit Sub
        ' Opens the event context for "Клик", which Sobytie.Zavershit closes at the end.
        Dim Sobytie As New PropertysSobyt(Окно10ИнструментовРегЭкспорт0.MyObj, e, Nothing, "Клик")

        ' Окно2.Окно2 holds the target path until the refresh, so the prompt, the export and the
        ' existence check all use the same random file name.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = Papks(LCase("папка проекта")) & "Data\export\" & "export_" & Props.RandomNumber(100000000) & ".reg"

        ' The dialog offers "ок отмена", and Wascancel, read next, tells whether it was cancelled.
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Экспортировать раздел в '" & RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text & "'", "ок отмена", "информационное", "Keyroll")
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then Exit Sub

        ' Both the key and the path are quoted because either may contain spaces. The key is
        ' column 2 of the row held in ПамятьСтроки.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "EXPORT " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) & " " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text), "юникод")

        ' Only the missing file signals failure. REG's output is not parsed.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Existfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)) = UCase("Нет")) Then
            ' The error message does not stop the handler: the path is still cleared and the view
            ' refreshed.
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Не определенная ошибка." & vbCrLf & "Возможно нет доступа.", "ок", "ошибка", "Keyroll")
        End If
        ' The path is cleared whether or not the file was written, before the refresh.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

        Sobytie.Zavershit()
    End Sub

    '-----------------------------------------Окно10ИнструментовТаблицаЭкспорт0
    ' Окно10ИнструментовТаблицаЭкспорт0 В этом объекте (Окно10ИнструментовТаблицаЭкспорт0) произошло событие Клик
    Public Sub Окно10ИнструментовТаблицаЭкспорт0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10ИнструментовТаблицаЭкспорт0.Click
        ' Clicks raised during initialization are ignored.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim Sobytie As New PropertysSobyt(Окно10ИнструментовТаблицаЭкспорт0.MyObj, e, Nothing, "Клик")

        ' Окно2.Окно2 holds the target path, as in the export of one key.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = Papks(LCase("папка проекта")) & "Data\export\" & "table_" & Props.RandomNumber(100000000) & ".reg"

        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Экспортировать таблицу в '" & RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text & "'", "ок отмена", "информационное", "Keyroll")
        ' On cancel the path is cleared and nothing is exported or written.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
            Exit Sub
        End If
        ' From here on a failing row does not stop the export; the rows written so far are kept.
        On Error Resume Next
        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()

        ' The progress: НадписьСтроки holds the rows to write ("stop" from КнопкаСтоп ends the loop),
        ' НадписьОстаток the rows done, ПамятьСкорость the rows since the last tick of Секундомер1.
        RunProj.GetObjFromUniqName("Окно1.ИнструментовТаблицаЭкспорт").Props.Enabled = "Нет"
        ' Getlastrow("вся таблица") is used as the row count. НадписьОстаток starts at "0" and
        ' also serves as the row index, so for 3 rows the loop handles rows 0, 1 and 2.
        RunProj.GetObjFromUniqName("Окно3.НадписьСтроки").Props.Text = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")
        RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text = "0"
        RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value = "0"
        RunProj.GetObjFromUniqName("Progress.Полоса загрузки1").Props.Value = "0"
        ' The progress form is shown and Секундомер1 started before the loop; both are stopped or
        ' closed after it.
        RunProj.GetObjFromUniqName("Progress.Progress").Props.Show()
        RunProj.GetObjFromUniqName("Progress.Секундомер1").Props.Start()
        ' The .reg header is written once, followed by a blank line, and each row's section is
        ' appended after it.
        RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = "Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf

        ' Both labels are read as numbers on every pass, so the loop ends when the done count
        ' reaches the row count held in НадписьСтроки.
        Do While returnBoolean(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text) < ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьСтроки").Props.Text))
            ' Lets КнопкаСтоп and the timers run between rows.
            System.Windows.Forms.Application.DoEvents()
            ' Each row by the steps of Инструмент Твик: a default value directly as "@=", a named
            ' value through the temporary key HKEY_CURRENT_USER\keyroll, REG EXPORT and cmd's type.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 3)) = UCase("")) Then
                ' A default value needs no REG call: column 2 gives the section "[key]" and column
                ' 5 the quoted data, so key HKEY_CURRENT_USER\A with data abc gives
                ' "[HKEY_CURRENT_USER\A]" and then @="abc".
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = "[" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 2) & "]" & vbCrLf & "@=" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 5))
            Else
                ' The temporary file is deleted first, so the type step below reads only this
                ' row's export.
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = Papks(LCase("_временная папка")) & "keyroll_row.reg"
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)
                ' The row's value is added under the temporary key: name from column 3, type
                ' "reg_" plus column 4 (so "SZ" gives reg_SZ), data from column 5. The /f switch
                ' overwrites without asking.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "add HKEY_CURRENT_USER\keyroll  /f /v " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 3)) & " /t reg_" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 4) & " /d " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 5)), "cp866")
                ' The temporary key is exported to the temporary file.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "EXPORT HKEY_CURRENT_USER\keyroll " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value), "cp866")
                ' cmd and the type command go in one string, split by a line break. The output,
                ' decoded as cp866, replaces ТекстДаные.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("cmd" & vbCrLf & "type " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value), "", "cp866")
                ' The temporary key's section header is renamed to the row's key from column 2.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "[HKEY_CURRENT_USER\keyroll]", "[" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text), 2) & "]")
                ' Part 2 of the split on the file path keeps only the text after the first place
                ' the path appears.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 2)
                ' The text of the last output line is kept so that the next step can cut it off.
                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Linescount)
                ' Part 1 keeps the text before that last line.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, 1)
                ' The first character is dropped. It is the one right after the path, which in the
                ' quoted type command is the closing quote.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1, 1)
                ' Only the key's section is kept: the file's own header is written once, above.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Windows Registry Editor Version 5.00", 2)
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text)
                ' The temporary key is deleted after each row. The output overwrites
                ' ПамятьЗначение, which is set again to the file path for the next row.
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "delete HKEY_CURRENT_USER\keyroll /f", "cp866")
            End If
            ' Each row's section is appended with a blank line after it, for both kinds of row.
            RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text & RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text & vbCrLf & vbCrLf

            ' НадписьОстаток is both the done count and the next row index.
            RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text = ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text) + ToDouble("1")
            RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value) + ToDouble("1")
            ' The bar gets a whole percentage by integer division: 7 rows done of 20 gives 7 * 100
            ' \ 20 = 35.
            RunProj.GetObjFromUniqName("Progress.Полоса загрузки1").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text) * ToDouble("100") \ ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица"))
        Loop

        ' The whole document is written once, after the loop, in "юникод"; until then the rows are
        ' held only in Текстовый документReg.
        RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text, RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "юникод")
        ' Both Секундомер1 and СекундомерСек are stopped, and then the progress form is closed.
        RunProj.GetObjFromUniqName("Progress.Секундомер1").Props.Stop()
        RunProj.GetObjFromUniqName("Progress.СекундомерСек").Props.Stop()
        RunProj.GetObjFromUniqName("Progress.Progress").Props.Close()
        ' The written file is opened in notepad.exe.
        RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Run("notepad.exe", RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)
        ' The path is cleared and the view refreshed.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

        Sobytie.Zavershit()
    End Sub

End Module
