' Event handlers bound with Handles, each of which exits at once when RunProj.isINITIALIZATED is
' true and otherwise opens a PropertysSobyt for its event, does its work, and closes it with
' Zavershit. Controls are found by unique "Window.Control" name, and their properties are read and
' written as strings such as "Да" and "Нет". The two Progress timers share state. Секундомер1
' moves the rate held in ПамятьСкорость into НадписьСкорость and turns on СекундомерСек.
' СекундомерСек then divides the gap between two Окно3 labels by that rate.
Partial Module CodeAlg
    Sub Окно30Меню1_Удалить0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно30Меню1_Удалить0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно30Меню1_Удалить0.MyObj, e, Nothing, "Клик")
        ' The table is looked up twice, once to remove rows and once to read its selection, so the
        ' selection passed in is the one current at click time.
        RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Rowsremove(RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Selectedrows)
        sobyt.Zavershit()
    End Sub
    '---------------------------------------------------------------------------------
    Sub Окно30Галочка10_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно30Галочка10.CheckedChanged
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно30Галочка10.MyObj, e, Nothing, "Изменение отметки")
        ' UCase on both sides makes the match case-insensitive, so "да" also turns TopMost on.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно3.Галочка1").Props.Checked) = UCase("Да")) Then
            RunProj.GetObjFromUniqName("Окно3.Окно3").Props.TopMost = "Да"
        Else
            RunProj.GetObjFromUniqName("Окно3.Окно3").Props.TopMost = "Нет"
        End If
        sobyt.Zavershit()
    End Sub
    '-----------------------------------------------------------------------------------
    Sub Progress0Progress0_Formclosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Progress0Progress0.FormClosing
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Progress0Progress0.MyObj, e, Nothing, "Закрытие окна")
        ' Closing the progress window turns the export toolbar item on Окно1 back on.
        RunProj.GetObjFromUniqName("Окно1.ИнструментовТаблицаЭкспорт").Props.Enabled = "Да"
        sobyt.Zavershit()
    End Sub
    Sub Progress0Секундомер10_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0Секундомер10.Tick
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Progress0Секундомер10.MyObj, e, Nothing, "Тикнул")
        ' The label shows what ПамятьСкорость gathered since the previous tick, before that store
        ' is cleared below, so each tick displays a per-interval figure; for example "40" is shown
        ' and the store becomes "0".
        RunProj.GetObjFromUniqName("Progress.НадписьСкорость").Props.Text = RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value
        ' Start is called on Секундомер1 only when the interval gathered nothing.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value) = UCase("0")) Then
            RunProj.GetObjFromUniqName("Progress.Секундомер1").Props.Start()
        End If
        RunProj.GetObjFromUniqName("Progress.ПамятьСкорость").Props.Value = "0"
        ' The seconds timer is switched on only while it is off, so this takes effect once per
        ' run.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Progress.СекундомерСек").Props.Enabled) = UCase("Нет")) Then
            RunProj.GetObjFromUniqName("Progress.СекундомерСек").Props.Enabled = "Да"
        End If
        sobyt.Zavershit()
    End Sub
    '--------------------------------------------------------------------------------
    Sub Progress0СекундомерСек0_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0СекундомерСек0.Tick
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Progress0СекундомерСек0.MyObj, e, Nothing, "Тикнул")
        ' The gap is taken from the two Окно3 labels as numbers; for example 1200 and 200 give
        ' 1000.
        RunProj.GetObjFromUniqName("Progress.ПамятьСек").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьСтроки").Props.Text) - ToDouble(RunProj.GetObjFromUniqName("Окно3.НадписьОстаток").Props.Text)
        ' With no rows in the last interval there is no speed to divide by, and the estimate stays.
        If returnBoolean(ToDouble(RunProj.GetObjFromUniqName("Progress.НадписьСкорость").Props.Text) <> ToDouble("0")) Then
            RunProj.GetObjFromUniqName("Progress.ПамятьСек").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Progress.ПамятьСек").Props.Value) / ToDouble(RunProj.GetObjFromUniqName("Progress.НадписьСкорость").Props.Text)
            ' VB's "\" is integer division, so with a gap of 1000 and a speed of 50, 1000 / 50 =
            ' 20 and 20 \ 12 = 1.
            RunProj.GetObjFromUniqName("Progress.НадписьЗначение").Props.Text = ToDouble(RunProj.GetObjFromUniqName("Progress.ПамятьСек").Props.Value) \ ToDouble("12")
        End If
        ' The panel is shown and raised on every tick, even when the estimate was not updated.
        RunProj.GetObjFromUniqName("Progress.Панель 1").Props.Visible = "Да"
        RunProj.GetObjFromUniqName("Progress.Панель 1").Props.Bringtofront()
        sobyt.Zavershit()
    End Sub
    Sub Progress0КнопкаСтоп0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0КнопкаСтоп0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Progress0КнопкаСтоп0.MyObj, e, Nothing, "Клик")
        RunProj.GetObjFromUniqName("Окно3.НадписьСтроки").Props.Text = "stop"
        sobyt.Zavershit()
    End Sub
    Sub Program0Program0_Formclosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Program0Program0.FormClosing
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0Program0.MyObj, e, Nothing, "Закрытие окна")
        ' Closing the Program window puts its panel, link, caption, timer, memory values and
        ' opacity back to fixed values (opacity 85), so the next opening starts from the same
        ' state.
        RunProj.GetObjFromUniqName("Program.Панель 1").Props.Visible = "Нет"
        RunProj.GetObjFromUniqName("Program.Ссылка1").Props.Visible = "Нет"
        RunProj.GetObjFromUniqName("Program.Надпись1").Props.Text = ""
        RunProj.GetObjFromUniqName("Program.Надпись1").Props.Image = "Никакой"
        RunProj.GetObjFromUniqName("Program.Секундомер1").Props.Stop()
        RunProj.GetObjFromUniqName("Program.ПамятьНомер").Props.Value = ""
        RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value = ""
        RunProj.GetObjFromUniqName("Program.Program").Props.Opacity = 85
        sobyt.Zavershit()
    End Sub
End Module
