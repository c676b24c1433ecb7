' Builds a .reg file for the registry value in the currently selected row of Окно1.Таблица1 and
' opens it in Notepad. The row supplies the key path (column 2), value name (column 3), type
' suffix (column 4) and data (column 5). An unnamed default value is written straight into the
' file. A named value is first written to the scratch key HKEY_CURRENT_USER\keyroll with REG,
' exported, read back through cmd, re-pointed at the real key path and trimmed before saving. The
' chosen file path is kept in Окно2.Окно2 while the handler runs and cleared at every exit after
' it is set, and the scratch key is deleted after each attempt.
Partial Module CodeAlg



    
    Sub Окно10ИнструментТвик0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10ИнструментТвик0.Click
        ' Ignores clicks that arrive while the project is still initialising.
        If RunProj.isINITIALIZATED Then
            Exit Sub
        End If
        Dim sobyt As New PropertysSobyt(Окно10ИнструментТвик0.MyObj, e, , "Клик")
        ' The random suffix keeps repeated tweaks from overwriting each other; for example, a draw
        ' of 4711 yields Data\tvik\tvik_4711.reg under the project folder.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = Papks.Item(LCase("папка проекта")) & "Data\tvik\" & "tvik_" & RandomNumber(100000000) & ".reg"
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Создание твика в '" & RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text & "'", "ок отмена", "информационное", "Keyroll")
        ' On cancel the stored path is cleared so later steps never see a file name for a tweak
        ' that was never made.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) = True Then
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
            Exit Sub
        End If
        On Error Resume Next
        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors
        
        ' The table shows this placeholder text when a value has no data, so it is blanked before
        ' it can be written into the file as real data.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5)) = UCase("(значение параметра не задано)")) Then
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) = ""
        End If
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3)
        ' An empty value name means the key's default value, which is written directly as @="data"
        ' without going through REG.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value) = UCase("")) Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text, "Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf & "[" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & "]" & vbCrLf & "@=" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5)), "юникод")
        End If
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value <> "") Then
            ' The data is written under a fixed scratch key rather than the real path, so REG
            ' always has a writable key to work with; the type becomes reg_ plus column 4, for
            ' example reg_sz.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "add HKEY_CURRENT_USER\keyroll  /f /v " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value) & " /t reg_" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) & " /d " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5)), "cp866")
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "EXPORT HKEY_CURRENT_USER\keyroll " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text), "cp866")
            ' The exported file is read back as console text so it can be edited as a string.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("cmd" & vbCrLf & "type " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text), "", "cp866")
            ' Swaps the scratch key header for the real key path from column 2, so the saved tweak
            ' targets that key rather than keyroll.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "[HKEY_CURRENT_USER\keyroll]", "[" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & "]")
            ' Keeps the piece of the console output after the echoed file path, dropping the
            ' command line in front of it.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text, 2)
            RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Linescount
            ' Fetches the last line of the output so it can be cut off next.
            RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)
            ' Keeps only the text before that last line.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, 1)
            ' Drops the first leftover character, and then surrounding whitespace is trimmed.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1, 1)
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text)

            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text, RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "юникод")
        End If
        ' Both branches re-read the saved file so the result is checked the same way whichever way
        ' it was written.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("cmd" & vbCrLf & "type " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text), "", "cp866")
        ' Output containing this phrase is treated as a failed read, which is reported as bad
        ' parameter syntax; any result other than "0" counts as a match.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Не удается найти", 1) <> "0") Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Ошибка. Недопустимый синтаксис параметра.", "ок", "ошибка", "Keyroll")
            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "delete HKEY_CURRENT_USER\keyroll /f", "cp866")
            Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
            Exit Sub
        End If
        ' A missing file after saving is reported as a general error, possibly from lack of
        ' access; otherwise the file is opened for viewing.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Existfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)) = UCase("Нет")) Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Не определенная ошибка." & vbCrLf & "Возможно нет доступа.", "ок", "ошибка", "Keyroll")
        Else
            RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Run("notepad.exe", RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)
        End If
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
        ' Removes the scratch key on the normal path too, and then the list is refreshed.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "delete HKEY_CURRENT_USER\keyroll /f", "cp866")
        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
        sobyt.Zavershit()
    End Sub
    

End Module
