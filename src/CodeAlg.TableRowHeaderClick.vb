' Fills in the type and data of one registry value in the table on Окно1 by running reg.exe and
' parsing its console text. The handler refreshes through Окно10КнопкаОбновить0_Click, then
' queries the key and value name taken from Окно1.ТекстПуть. Output that reports an error is shown
' in a message box. Otherwise the matching output line is split into type and data, which go to
' columns 4 and 5 of the row held in Окно1.ПамятьСтроки. An empty name in column 3 triggers a
' second /ve query for the key's default value. Окно1.ТекстДаные and Окно1.ПамятьПеременая are
' scratch buffers reused throughout the parse.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Strings

Partial Module CodeAlg
    Public Sub Окно10Таблица10_Rowheadermouseclick(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles Окно10Таблица10.RowHeaderMouseClick
        ' While the project is still initializing, the handler returns before any event object is
        ' created or any query is run.
        If RunProj.isINITIALIZATED Then
            Exit Sub
        End If
        Dim sobyt As PropertysSobyt = New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Клик по заголовку строки")
        ' From here on a runtime error only skips its statement. A failed lookup or conversion
        ' leaves the earlier field contents in place instead of stopping the handler.
        On Error Resume Next

        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()

        Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)

        ' Окно1.ТекстПуть holds "key/valuename". For example, "HKCU\Software\X/Color" is split on
        ' "/" into a quoted key and a quoted /v name. reg.exe's output is read with the cp866 code
        ' page, so its Russian text compares correctly below.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe",
            "query " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "/", 1)) &
            " /v " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "/", 2)),
            "cp866")

        ' A result other than "0" from Indexofignorecase means the text was found. Output
        ' containing "Ошибка" is treated as a failed query.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "Ошибка", 1) <> "0") Then
            ' When the error text also mentions REG QUERY, only the first output line is shown.
            ' Otherwise the whole trimmed output is shown.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG QUERY", 1) <> "0") Then
                RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Line(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1), "ок", "ошибка", "Keyroll")
                Exit Sub
            End If

            RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text), "ок", "ошибка", "Keyroll")
            Exit Sub
        End If

        ' Finds the output line that contains the value name from column 3 of the current row.
        ' That line then replaces the buffer, so later splits see only that line.
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofline(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3), 1)
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value)

        ' Worked example: a line "Color    REG_SZ    red" leaves "SZ    red" after "REG_". The
        ' first space is at position 3, so taking 3 − 1 = 2 characters from position 1 gives the
        ' type "SZ".
        RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG_", 2)
        RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, " ", 1)
        RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, 1,
                                                                                                                                  ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value) - ToDouble("1"))
        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) = RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value

        ' The data is whatever follows the type text on the line, trimmed. In the example,
        ' splitting on "SZ" and trimming leaves "red" for column 5.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, 2)
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)
        RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) = RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value

        ' An empty name in column 3 means the row stands for the key's default value. That value
        ' is queried again with /ve instead of /v.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 3)) = UCase("")) Then

            RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg.exe",
                "query " & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text, "/", 1)) & " /ve",
                "cp866")
            ' "(по умолчанию)" is the label reg.exe prints for the default value. Without it the
            ' row keeps what the first pass wrote.
            If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "(по умолчанию)", 1) <> "0") Then
                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofline(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "REG_", 1)
                ' The buffer is reduced to the text after "REG_" on the line holding the type.
                ' Positions below are therefore counted within that remainder.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Line(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value), "REG_", 2)

                RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, " ", 1)
                RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, 1,
                                                                                                                                          ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьПеременая").Props.Value) - ToDouble("1"))
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) = RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value

                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.ПамятьТип").Props.Value, 2)
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value)
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) = RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value

                ' After the columns are filled, the buffer keeps only the part before the first
                ' run of four spaces. The refresh handler is then called a second time.
                RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, "    ", 1)
                Окно10КнопкаОбновить0_Click(Окно10КнопкаОбновить0, Nothing)
            End If
        End If

        ' This branch runs when Consistno on column 4 and a tab returns "Нет". Column 4 is then
        ' cut at the first tab, and column 5 is re-split from the buffer using that shortened type
        ' and trimmed.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Consistno(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4), vbTab)) = UCase("Нет")) Then
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4) = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4), vbTab, 1)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 4), 2)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5) = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Trimall(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, 5))
        End If
        ' This line is reached only when the handler runs to the end. The three Exit Sub paths
        ' above leave without calling Zavershit.
        sobyt.Zavershit()
    End Sub

End Module
