' Saves the registry key chosen in the table to a .hiv file under the project's Data\save folder
' when the button is clicked. It reads the key from column 2 of the row whose index is held in
' Окно1.ПамятьСтроки, and uses Окно2.Окно2's Text as scratch space for the target path. It then
' asks for confirmation, runs reg.exe save and checks its output for an error. Afterwards it
' refreshes through the Окно10 refresh handler.
Partial Module CodeAlg
    Public Sub Окно10ИнструментКустСохранить0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10ИнструментКустСохранить0.Click
        ' The handler does nothing while the project's initialization flag is set.
        If RunProj.isINITIALIZATED = True Then Return
        ' The event object opened here is closed by Zavershit at the end.
        Dim sobyt As New PropertysSobyt(Окно10ИнструментКустСохранить0.MyObj, e, Nothing, "Клик")
        'сохраняем куст
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Splitcount(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2), "\")
        ' Окно2.Окно2's Text still holds the piece count from the line above, and Split reads it
        ' as the index of the piece to use in the file name.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = Papks(LCase("папка проекта")) & "Data\save\kust_" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2), "\", RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text) & ".hiv"
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Сохранить куст реестра" & vbCrLf & "'" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2) & "'" & vbCrLf & "" & vbCrLf & "в файл" & vbCrLf & "'" & RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text & "'." & vbCrLf & "Если файл существует будет заменен.", "ок отмена", "информационное", "Keyroll")
        ' Cancelling leaves no file touched.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then
            ' The scratch path is cleared so no stale path stays in Окно2.Окно2.
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
            Return
        End If
        'пробуем удалить файл если он есть
        RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)
        'сохраняем куст
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "save " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) & " " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text) & " /y", "cp866")
        ' reg.exe output is decoded as cp866, and an error is found by comparing its first seven
        ' characters with "Ошибка:" ignoring case.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1, 7)) = UCase("Ошибка:")) Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "ошибка", "Keyroll")
            ' Later errors are skipped so cleanup goes on.
            On Error Resume Next
            RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()
            ' This removes any file a failed save left behind.
            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)
        End If
        'сбрасываем
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
        'обновляем
        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
        sobyt.Zavershit()
    End Sub
End Module
