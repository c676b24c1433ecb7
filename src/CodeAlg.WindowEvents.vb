' Event handlers for the program's forms and controls, connected through Handles clauses to
' module-level fields. Each form has a Disposed handler and a FormClosing handler that share the
' peremens2.proj.isCLOSING flag. Disposing a form whose MainForm setting passes DaOrNet raises the
' flag and calls Application.Exit, and the closing handlers that Exit then raises let their forms
' go unless ForbidClose holds. Text boxes filter keys through peremens.TextBoxAllow, timers count
' ticks in IntervalCount, and links open only when InternetLink passes DaOrNet. The last three
' handlers run project logic on Окно1; each is skipped while RunProj.isINITIALIZATED is True and
' wraps its work in a PropertysSobyt that is closed with Zavershit.
Partial Module CodeAlg

    ''' <summary>
    ''' Only a form marked as the main form ends the application when disposed. isCLOSING is set
    ''' before Application.Exit so that the FormClosing handlers Exit raises on the other open forms
    ''' take their exit branch instead of cancelling and hiding.
    ''' </summary>
    Public Sub Окно10Окно10_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10Окно10.Disposed

        If peremens.DaOrNet(Окно10Окно10.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    ''' <summary>
    ''' Three outcomes, tested in order. ForbidClose cancels every close, even one started by
    ''' Application.Exit. A main form, or any form while isCLOSING is set, hides and exits. Any
    ''' other form cancels the close and only hides, so the object stays alive and can be shown
    ''' again.
    ''' </summary>
    Public Sub Окно10Окно10_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Окно10Окно10.FormClosing

        If peremens.DaOrNet(Окно10Окно10.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(Окно10Окно10.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            Окно10Окно10.Hide()
            ' Reached when MainForm equals the trans output for "Да" ignoring case, which is a
            ' direct comparison rather than the DaOrNet test used on dispose, or when isCLOSING is
            ' already raised. VB's Or evaluates both operands.
            Application.Exit()

        Else
            ' Cancelling keeps a non-main form from being disposed, so its Disposed handler does
            ' not fire and the application keeps running.
            e.Cancel = True
            Окно10Окно10.Hide()

        End If

    End Sub

    Public Sub Окно10ТекстПуть0_KeyPressNado(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Окно10ТекстПуть0.KeyPress
        ' A True result from TextBoxAllow marks the key handled, which keeps the character out of
        ' the text box; False lets it through. Each text box in this module uses the same filter.
        e.Handled = peremens.TextBoxAllow(sender, e)
    End Sub

    Public Sub Окно10ТекстЗапросов0_KeyPressNado(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Окно10ТекстЗапросов0.KeyPress
        e.Handled = peremens.TextBoxAllow(sender, e)
    End Sub

    Public Sub Окно10ТекстКомент0_KeyPressNado(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Окно10ТекстКомент0.KeyPress
        e.Handled = peremens.TextBoxAllow(sender, e)
    End Sub

    Public Sub Окно10Текстовый_документReg0_LinkClickedNado(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles Окно10Текстовый_документReg0.LinkClicked

        ' The rich text box supplies the clicked URL in e.LinkText; nothing is opened unless
        ' InternetLink passes DaOrNet.
        If peremens.DaOrNet(Окно10Текстовый_документReg0.Props.InternetLink) = True Then
            Окно10Текстовый_документReg0.Props.GoInternetLink(e.LinkText)
        End If

    End Sub

    Public Sub Окно10ТекстДаные0_KeyPressNado(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Окно10ТекстДаные0.KeyPress
        e.Handled = peremens.TextBoxAllow(sender, e)
    End Sub

    ''' <summary>
    ''' Same dispose rule as Окно10Окно10: only a main form ends the application.
    ''' </summary>
    Public Sub Окно20Окно20_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно20Окно20.Disposed

        If peremens.DaOrNet(Окно20Окно20.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    ''' <summary>
    ''' Same three-way closing rule as Окно10Окно10, in the same order.
    ''' </summary>
    Public Sub Окно20Окно20_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Окно20Окно20.FormClosing

        If peremens.DaOrNet(Окно20Окно20.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(Окно20Окно20.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            Окно20Окно20.Hide()
            Application.Exit()

        Else
            e.Cancel = True
            Окно20Окно20.Hide()

        End If

    End Sub

    Public Sub Окно20ТекстИмя0_KeyPressNado(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Окно20ТекстИмя0.KeyPress
        e.Handled = peremens.TextBoxAllow(sender, e)
    End Sub

    Public Sub Окно30Окно30_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно30Окно30.Disposed

        If peremens.DaOrNet(Окно30Окно30.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    Public Sub Окно30Окно30_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Окно30Окно30.FormClosing

        If peremens.DaOrNet(Окно30Окно30.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(Окно30Окно30.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            Окно30Окно30.Hide()
            Application.Exit()

        Else
            e.Cancel = True
            Окно30Окно30.Hide()

        End If

    End Sub

    ''' <summary>
    ''' The progress window follows the same dispose rule, so it ends the application only if its
    ''' own MainForm setting passes DaOrNet.
    ''' </summary>
    Public Sub Progress0Progress0_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0Progress0.Disposed

        If peremens.DaOrNet(Progress0Progress0.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    Public Sub Progress0Progress0_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Progress0Progress0.FormClosing

        If peremens.DaOrNet(Progress0Progress0.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(Progress0Progress0.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            Progress0Progress0.Hide()
            Application.Exit()

        Else
            e.Cancel = True
            Progress0Progress0.Hide()

        End If

    End Sub

    Public Sub Progress0Секундомер10_TickNado(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0Секундомер10.Tick
        ' Each tick adds one, so IntervalCount counts elapsed timer intervals; after five ticks it
        ' is five higher than before.
        Progress0Секундомер10.Props.IntervalCount += 1
    End Sub

    Public Sub Progress0СекундомерСек0_TickNado(ByVal sender As Object, ByVal e As System.EventArgs) Handles Progress0СекундомерСек0.Tick
        Progress0СекундомерСек0.Props.IntervalCount += 1
    End Sub

    Public Sub Program0Program0_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0Program0.Disposed

        If peremens.DaOrNet(Program0Program0.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    Public Sub Program0Program0_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Program0Program0.FormClosing

        If peremens.DaOrNet(Program0Program0.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(Program0Program0.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            Program0Program0.Hide()
            Application.Exit()

        Else
            e.Cancel = True
            Program0Program0.Hide()

        End If

    End Sub

    Public Sub Program0Секундомер10_TickNado(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0Секундомер10.Tick
        Program0Секундомер10.Props.IntervalCount += 1
    End Sub

    Public Sub Program0Текстовый_документ10_LinkClickedNado(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles Program0Текстовый_документ10.LinkClicked

        If peremens.DaOrNet(Program0Текстовый_документ10.Props.InternetLink) = True Then
            Program0Текстовый_документ10.Props.GoInternetLink(e.LinkText)
        End If

    End Sub

    Public Sub Program0Ссылка10_LinkClickedNado(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Program0Ссылка10.LinkClicked

        If peremens.DaOrNet(Program0Ссылка10.Props.InternetLink) = True Then
            ' LinkLabelLinkClickedEventArgs carries no LinkText, so Nothing is passed in place of
            ' a URL.
            Program0Ссылка10.Props.GoInternetLink(Nothing)
        End If

    End Sub

    Public Sub _Полезные_объекты0_Полезные_объекты0_DisposedEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles _Полезные_объекты0_Полезные_объекты0.Disposed

        If peremens.DaOrNet(_Полезные_объекты0_Полезные_объекты0.Props.MainForm) = True Then

            peremens2.proj.isCLOSING = True

            Application.Exit()

        End If

    End Sub

    Public Sub _Полезные_объекты0_Полезные_объекты0_FormClosingNado(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles _Полезные_объекты0_Полезные_объекты0.FormClosing

        If peremens.DaOrNet(_Полезные_объекты0_Полезные_объекты0.Props.ForbidClose) = True Then

            e.Cancel = True

        ElseIf UCase(_Полезные_объекты0_Полезные_объекты0.Props.MainForm) = UCase(peremens.trans("Да", False, False, False, False)) Or peremens2.proj.isCLOSING Then
            _Полезные_объекты0_Полезные_объекты0.Hide()
            Application.Exit()

        Else
            e.Cancel = True
            _Полезные_объекты0_Полезные_объекты0.Hide()

        End If

    End Sub

    Public Sub Окно10Окно10_Sizechanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Окно10.SizeChanged
        ' While RunProj.isINITIALIZATED is True, size changes trigger no project logic.
        If peremens.RunProj.isINITIALIZATED = True Then Exit Sub


        ' Built with the window object, the event args and a description; Zavershit below closes
        ' it.
        Dim s As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Изменились размеры")
        If peremens.returnBoolean(peremens.ToDouble(peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Width) > peremens.ToDouble("1025")) = True Then
            peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Columnswidth(5) = "700"
        End If

        s.Zavershit()

    End Sub

    Public Sub Окно10Окно10_Formclosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Окно10Окно10.FormClosing
        If peremens.RunProj.isINITIALIZATED = True Then Exit Sub


        Dim s As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Закрытие окна")
        ' The Окно1 title is split on "- " with piece 2 taken, and that piece is passed to
        ' Findfile with "\Data". The result goes into ТекстДаные, which the save and the check
        ' below both read.
        peremens.RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Findfile("\Data", peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
        ' Writes Data\recent.ini under the project folder using the cp866 encoding name. The
        ' content is the ТекстДаные text followed directly by the Окно3.НадписьТаблица text, then
        ' "; ", the Окно1.НадписьТаблицы text, "; " and that label's Image value.
        peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(peremens.Papks(LCase("папка проекта")) & "Data\recent.ini", peremens.RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text & peremens.RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & "; " & peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text & "; " & peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image, "cp866")

        ' Splitcount runs on the ТекстДаные text alone, not the saved line; above 2, the
        ' recent.ini just written is deleted. The End statement after this block stops the process
        ' at once.
        If peremens.returnBoolean(peremens.ToDouble(peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Splitcount(peremens.RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text, ";")) > 2) = True Then
            peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete(peremens.Papks(LCase("папка проекта")) & "Data\recent.ini")

        End If

        End
        s.Zavershit()

    End Sub

    Public Sub Окно10Окно10_Textchanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Окно10.TextChanged
        ' Same initialization guard as the SizeChanged handler.
        If peremens.RunProj.isINITIALIZATED = True Then Exit Sub


        Dim s As New PropertysSobyt(Окно10Окно10.MyObj, e, Nothing, "Изменение текста")
        ' The current table caption is stored in ПамятьЗначение before it is overwritten, so the
        ' previous caption stays available.
        peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        ' The caption comes from the Окно1 title in two steps: piece 2 after splitting on "- ",
        ' then piece 1 of that after splitting on ".".
        peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2), ".", 1)

        s.Zavershit()

    End Sub

End Module
