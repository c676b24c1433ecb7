' Restores a registry hive from a saved .hiv file when the button is clicked. The handler asks for
' the file in an open dialog and stores its path in "Окно1.ПамятьПеременая". The key to restore is
' column 2 of the "Окно1.Таблица1" row whose index is held in "Окно1.ПамятьСтроки". After the user
' confirms a warning, it runs "reg restore" and writes the output to "Окно1.ТекстДаные". It then
' shows an error or appends a history log line, and refreshes the view in both cases.
Imports System.Runtime.Serialization.Formatters.Binary

Partial Module CodeAlg

    Public Sub Окно10ИнструментКустВостановить0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10ИнструментКустВостановить0.Click
        ' Returns at once while RunProj.isINITIALIZATED is True, so no dialog or registry command
        ' runs in that state.
        If RunProj.isINITIALIZATED = True Then : Exit Sub

        End If
        Dim SobytEdit As New PropertysSobyt(Окно10ИнструментКустВостановить0.MyObj, e, Nothing, "Клик")   '-Tag-
        'System Code Начало -Tag-
        'Windows Form _Полезные объекты._Открыть файл Макрос
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Initialdirectory = Papks(LCase("папка проекта")) & "Data\save"
        ' The dialog starts in the project's Data\save folder and lists only .hiv files.
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filter = "Файл реестра|*.hiv"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Title = "Файл реестра"
        RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Showdialog()
        ' If the dialog is cancelled, nothing is stored and no warning is shown.
        If peremens.returnBoolean(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Wascancel) Then : Exit Sub
        End If
        ' Later steps read the chosen path back from this memory object: the warning text, the reg
        ' command and the log line.
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename
        'System Code Начало
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Восстановить значение куста реестра" & vbCrLf & _
        "" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & "" & vbCrLf & "" & vbCrLf & "из файла '" & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value & "'" & vbCrLf & "" & vbCrLf & "Внимание!" & vbCrLf & _
        "Убедитесь, что выбран нужный раздел и файл к нему. " & vbCrLf & "Если не уверены лучше использовать экспортированный файл реестра." & vbCrLf & _
        "Данная функция используестя для восстановления выбраного куста, перезаписывая текущие подразделы и параметры." & vbCrLf & _
        "При неверном использовании может привести к удалению всех подразделов в корневом разделе." & vbCrLf & _
        "Помните, перед внесением любых изменений в реестр необходимо создать резервную копию.", "ок отмена", "внимание", "Keyroll")
        ' On cancel the stored path is cleared, so no stale file name remains.
        If peremens.returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) = True Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = ""
        Else
            ' For key K and file F this runs reg with arguments restore "K" "F", with both values
            ' quoted so spaces survive. The output is decoded as cp866, the console code page reg
            ' writes in.
            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg", "restore " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) & " " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value), "cp866")
            ' Failure is detected only by text: both sides are upper-cased, so the seven-character
            ' slice from position 1 matches "Ошибка:" in any letter case.
            If peremens.returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1, 7)) = UCase("Ошибка:")) Then
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "ошибка", "Keyroll")
                Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
            Else
                ' Appends a line such as "Восстановление куста; K; Файл F; <now>," plus CRLF to
                ' Data\histor.log.
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Appendtext(Papks(LCase("папка проекта")) & "Data\histor.log", "Восстановление куста; " & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & "; Файл " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value & "; " & RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Now & "," & vbCrLf & "", "по умолчанию")
                Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
                ' SobytEdit.Zavershit is reached only on this successful path.
                SobytEdit.Zavershit()
            End If
        End If
        'Sistem Code Конец
    End Sub

End Module
