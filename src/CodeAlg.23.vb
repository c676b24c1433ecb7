Imports System.Net.Sockets

Partial Module CodeAlg

    '-----------------------------------------Окно10ИнструментовРегЭкспорт0
    ' Окно10ИнструментовРегЭкспорт0 В этом объекте (Окно10ИнструментовРегЭкспорт0) произошло событие Клик
    Public Sub Окно10ИнструментовРегЭкспорт0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10ИнструментовРегЭкспорт0.Click
        ' Clicks raised during initialization are ignored.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim Sobytie As New PropertysSobyt(Окно10ИнструментовРегЭкспорт0.MyObj, e, Nothing, "Клик")

        ' Окно2.Окно2 holds the target path until the refresh, so the prompt, the export and the
        ' existence check all use the same random file name.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = Papks(LCase("папка проекта")) & "Data\export\" & "export_" & Props.RandomNumber(100000000) & ".reg"

        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Экспортировать раздел в '" & RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text & "'", "ок отмена", "информационное", "Keyroll")
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wascancel) Then Exit Sub

        ' Both the key and the path are quoted because either may contain spaces. The key is
        ' column 2 of the row held in ПамятьСтроки.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("REG", "EXPORT " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) & " " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text), "юникод")

        ' Only the missing file signals failure. REG's output is not parsed.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Existfile(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text)) = UCase("Нет")) Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Не определенная ошибка." & vbCrLf & "Возможно нет доступа.", "ок", "ошибка", "Keyroll")
        End If
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text = ""
        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

        Sobytie.Zavershit()
    End Sub

End Module
