Partial Module CodeAlg
	''' <summary>
	''' Imports the first key section of a picked .reg file as one table row: file name without
	''' extension, key path, value name, type and data. The type checks run in a fixed order. The
	''' "-" check rewrites the text so that the quoted-string check after it sees a quote, so the
	''' "-" check must stay ahead of it. Binary ("hex") values are written to the scratch key
	''' HKEY_CURRENT_USER\keyroll, read back with reg.exe query, and the key is then deleted, so the
	''' table holds the type and data in the form reg.exe reports them. After the checks, the last
	''' row is selected, the temporary Data\value.reg is deleted and the list is refreshed through
	''' the refresh button's handler.
	''' </summary>
	Public Sub Окно10ИнструментовИмпортТвик0_Click(sender As System.Object, e As System.EventArgs) Handles Окно10ИнструментовИмпортТвик0.Click
		' Leaves before the event object is created, so there is nothing to finish with Zavershit.
		If RunProj.isINITIALIZATED Then Exit Sub
		' Finished by Sob.Zavershit at the end of the handler.
		Dim Sob As New PropertysSobyt(Окно10ИнструментовИмпортТвик0.MyObj, e, Nothing, "Клик")

'''''''''''''''''''''Контекст объекта''''''''''''''''''''

'Окно открытия1 > Показать диалог
		RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Initialdirectory = Papks(LCase("папка проекта")) & "Data\tvik"
		' The file is not read by the dialog. It is printed with "cmd type" and the output is
		' decoded as cp866, so characters outside that code page may not survive.
		RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filter = "Файл реестра|*.reg"
		RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Title = "Файл реестра"
		' A cancelled dialog exits the handler. A delete-key header "[-HK..." is turned into
		' "[HK..." first: the index is 1-based, so the "-" sits at index + 1. For "[-HKEY_X]" the
		' index is 1 and the character removed is at 2. Only the text between the first "[HK" line
		' and the next "[" is parsed, trimmed at both ends.
		RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Showdialog()

'Окно открытия1 > Выход, если отменено
		If returnBoolean(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Wascancel) Then Exit Sub


'''''''''''''''''''''Контекст проекта''''''''''''''''''''

'ПамятьПеременая > Установить значение (Имя файла без расширения (Окно открытия1.Filename))
		RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilenamewithoutextension(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename)

'ТекстДаные > Установить текст (Система.Выполнить с выводом ("cmd" & @cr & @lf & "type " & Путь в кавычках (Окно открытия1.Filename), "", "cp866"))
		RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("cmd" & Chr(13) & Chr(10) & "type " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("Окно1.Окно открытия1").Props.Filename), "", "cp866")

'Если Индекс без учета регистра (ТекстДаные.Текст, "[-HK", 1) <> "0"
		If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "[-HK", 1) <> "0") Then

'ТекстЗапросов > Установить текст (Индекс (ТекстДаные.Текст, "[-HK", 1))
			RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexof(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "[-HK", 1)

'ТекстДаные > Удалить (ТекстДаные.Текст, ТекстЗапросов.Текст + 1, 1)
			RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, ToDouble(RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text) + ToDouble("1"), 1)
		End If

'ТекстЗапросов > Установить текст (Индекс строки (ТекстДаные.Текст, "[HK", 1))
		RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofline(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "[HK", 1)

'ПамятьРаздел > Установить значение (ТекстДаные.Строка (ТекстЗапросов.Текст))
		RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value = RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text)

'Текстовый документReg > Установить текст (Разделить (ТекстДаные.Текст, ПамятьРаздел.Значение, 2))
		RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value, 2)

'Текстовый документReg > Установить текст (Разделить (Текстовый документReg.Текст, "[", 1))
		RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "[", 1)

'Текстовый документReg > Удалить крайние пробелы у Текст
		RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text)

'ТекстЗапросов > Установить текст ("")
		RunProj.GetObjFromUniqName("Окно1.ТекстЗапросов").Props.Text = ""

'Если Заглавные буквы (Подстрока (Разделить (Текстовый документReg.Текст, "=", 2), 1, 3)) = "HEX"
		If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), 1, 3)) = UCase("hex")) Then

'ПамятьСтолба > Установить значение (Убрать кавычки (Разделить (Текстовый документReg.Текст, "=", 1)))
			RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Deletequotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 1))

'ПамятьТип > Установить значение (Разделить (Разделить (Текстовый документReg.Текст, "=", 2), ":", 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), ":", 1)

'ПамятьЗначение > Установить значение (Разделить (Разделить (Текстовый документReg.Текст, ":", 2), """", 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ":", 2), """", 1)

'ПамятьЗначение > Установить значение (Убрать последний символ (ПамятьЗначение.Значение))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimend(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)

'Текстовый документReg > Установить текст (ПамятьЗначение.Значение)
			RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value

'Папка проекта > Сохранить текст в файл (Папка проекта & "Data\value.reg", ...,"юникод")
			RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(Papks(LCase("папка проекта")) & "Data\value.reg", "Windows Registry Editor Version 5.00" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "[HKEY_CURRENT_USER\keyroll]" & Chr(13) & Chr(10) & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes("value") & "=" & RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value & ":" & RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "юникод")

'ТекстДаные > Установить текст (Система.Выполнить с выводом ("reg.exe","IMPORT Data\value.reg","cp866"))
			RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "IMPORT Data\value.reg", "cp866")

'ТекстДаные > Установить текст (Система.Выполнить с выводом ("reg.exe","query HKEY_CURRENT_USER\keyroll /v value","cp866"))
			RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "query HKEY_CURRENT_USER\keyroll /v value", "cp866")

'ПамятьТип > Установить значение (Индекс строки (ТекстДаные.Текст, "REG_", 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofline(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG_", 1)

'Текстовый документReg > Установить текст (Разделить (ТекстДаные.Строка (ПамятьТип.Значение), "REG_", 2))
			RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value), "REG_", 2)

'ПамятьЗначение > Установить значение (Индекс без учета регистра (Текстовый документReg.Текст, " ", 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, " ", 1)

'ПамятьТип > Установить значение (Подстрока (Текстовый документReg.Текст, 1, ПамятьЗначение.Значение - 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, 1, ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value) - ToDouble("1"))

'ПамятьЗначение > Установить значение (Разделить (Текстовый документReg.Текст, ПамятьТип.Значение, 2))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, 2)

'ПамятьЗначение > Удалить начальные пробелы
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimstart(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)

'Если Заглавные буквы (ПамятьСтолба.Значение) = "@"
			If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = UCase("@")) Then
				' "@" in a .reg file names the default value, which is stored as an empty value
				' name. In this branch the type and data come from the reg.exe query line. For "
				' value    REG_BINARY    0102", the text after "REG_" is "BINARY    0102". The
				' first space is at 7, so the type is the first 6 characters, "BINARY", and the
				' data is "0102" once leading spaces are trimmed. Data\value.reg is written under
				' the project folder but imported by the relative path "Data\value.reg", so the
				' working directory must be the project folder for the import to find it. The key
				' path column is the section line up to "]" with its first character, the "[",
				' removed.
				RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = ""
			End If

'Таблица1 > Добавить строку
			RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsadd(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) + ToDouble("1"), RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value, "]", 1), 1, 1), RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)

'ТекстДаные > Установить текст (Система.Выполнить с выводом ("reg.exe","delete HKEY_CURRENT_USER\keyroll /f","cp866"))
			RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe", "delete HKEY_CURRENT_USER\keyroll /f", "cp866")
		End If

'Если Заглавные буквы (Подстрока (Разделить (Текстовый документReg.Текст, "=", 2), 1, 5)) = "DWORD"
		If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), 1, 5)) = UCase("dword")) Then

'ПамятьСтолба > Установить значение (Убрать кавычки (Разделить (Текстовый документReg.Текст, "=", 1)))
			RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Deletequotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 1))

'ПамятьТип > Установить значение (Разделить (Разделить (Текстовый документReg.Текст, "=", 2), ":", 1))
			RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), ":", 1)

'ПамятьЗначение > Установить значение (Разделить (Разделить (Текстовый документReg.Строка (1), "=", 2), ":", 2))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Line(1), "=", 2), ":", 2)

'Если Заглавные буквы (ПамятьСтолба.Значение) = "@"
			If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = UCase("@")) Then
				' Same default-value rule. For a "dword" line the type is the text between "=" and
				' ":", e.g. "dword", and the data is the text after ":" on the first line, e.g.
				' "00000001". Unlike binary data, it is stored without a round trip through the
				' registry, so the type keeps the file's own spelling rather than reg.exe's REG_
				' form.
				RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = ""
			End If

'Таблица1 > Добавить строку
			RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsadd(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) + ToDouble("1"), RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value, "]", 1), 1, 1), RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)
		End If

'Если Заглавные буквы (Подстрока (Разделить (Текстовый документReg.Текст, "=", 2), 1, 1)) = "-"
		If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), 1, 1)) = UCase("-")) Then

'Текстовый документReg > Установить текст (Заменить (Текстовый документReg.Текст, "-", Путь в кавычках ("")))
			RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "-", RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(""))
		End If

'Если Заглавные буквы (Подстрока (Разделить (Текстовый документReg.Текст, "=", 2), 1, 1)) = """"
		If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 2), 1, 1)) = UCase("""")) Then

'ПамятьСтолба > Установить значение (Убрать кавычки (Разделить (Текстовый документReg.Текст, "=", 1)))
			RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Deletequotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "=", 1))

'Если Заглавные буквы (ПамятьСтолба.Значение) = "@"
			If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value) = UCase("@")) Then
				' Same default-value rule. The type is set to "SZ" for every quoted value, and the
				' data is the right side of "=" on the first line with its quotes removed. A
				' deleted value written as "=-" arrives here as "" because of the replacement
				' above, so it is stored as an empty SZ value rather than as a delete.
				RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value = ""
			End If

'ПамятьТип > Установить значение ("SZ")
			RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = "SZ"

'ПамятьЗначение > Установить значение (Убрать кавычки (Разделить (Текстовый документReg.Строка (1), "=", 2)))
			RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Deletequotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Line(1), "=", 2))

'Таблица1 > Добавить строку
			RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Rowsadd(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) + ToDouble("1"), RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value, RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Remove(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ПамятьРаздел").Props.Value, "]", 1), 1, 1), RunProj.GetObjFromUniqName("Окно1.ПамятьСтолба").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)
		End If

'Таблица1 > Установить выделенные строки элементов (Количество строк в элементе ("вся таблица") - 1, 3, "Да")
		RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemselected(ToDouble(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Getlastrow("вся таблица")) - ToDouble("1"), 3) = "Да"

'Папка проекта > Удалить файл ("\Data\value.reg")
		RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete("\Data\value.reg")

'Кнопка обновить1 > Выполнить действие (Кнопка обновить1)
		Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)


'''''''''''''''''''''Конец события''''''''''''''''''''
		Sob.Zavershit()

	End Sub

End Module
