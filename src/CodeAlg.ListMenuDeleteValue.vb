' Handles the list popup menu command that deletes a registry value: after a refresh and a yes/no
' confirmation, it runs reg.exe DELETE on the key and value named in columns 2 and 3 of Таблица1,
' at the row held in ПамятьСтроки. The output of reg.exe goes into ТекстДаные and is searched to
' choose between a success path and error messages. The success path logs to histor.log and
' refreshes again.
Imports System.Windows.Forms

Partial Module CodeAlg

 Sub Окно10Всплывающее_меню_Список_УдалитьПараметр0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_УдалитьПараметр0.Click
  ' The handler does nothing while RunProj.isINITIALIZATED is True.
  If RunProj.isINITIALIZATED Then Exit Sub
  Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_УдалитьПараметр0.MyObj, e, Nothing, "Клик")

  Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

  ' Builds the history entry text, label text plus selected value. For example "HKCU" and "a,b"
  ' become "HKCU. a,b".
  RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & ". " & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selecteditemsvalue

  ' Commas become dots, so "HKCU. a,b" becomes "HKCU. a.b", because the log line uses "," as its
  ' terminator.
  RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, ",", ".")

  RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Удалить параметр реестра" & vbNewLine & RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "да нет", "вопросительное", "Keyroll")
  If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wasyes) Then
   ' Runs reg.exe DELETE "key" /v "value" /f, where /f suppresses reg.exe's own prompt. The output
   ' is decoded as cp866 so the Cyrillic words searched below can match.
   RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "DELETE " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 2)) & " /v " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3)) & " /f", "cp866")
   ' A result other than "0" from Indexofignorecase counts as the word being found.
   If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "успешно", 1) <> "0") Then

    RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "ок", "обычный", "KeyRoll")
    ' Appends "Удален параметр; <entry>. <now>," plus a newline to Data\histor.log in the project
    ' folder.
    RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Appendtext(Papks(LCase("папка проекта")) & "Data\" & "histor.log", "Удален параметр; " & RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value & ". " & RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Now & "," & vbNewLine & "", "по умолчанию")

    Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
   Else
    If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Ошибка", 1) <> "0") Then
     If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG DELETE", 1) <> "0") Then
      ' Output that mentions REG DELETE shows only its first line.
      RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1), "ок", "ошибка", "KeyRoll")
      Exit Sub
     Else
      RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text), "ок", "ошибка", "Keyroll")
     End If

    End If
   End If
  End If

  ' Closes the event object created at the start of the handler.
  sobyt.Zavershit()
 End Sub

End Module
