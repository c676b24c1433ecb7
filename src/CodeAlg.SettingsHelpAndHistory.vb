' Event handlers for one window of the registry tool: a menu item that launches regedit after
' clearing the current user's registry-tools policy, help items that open web pages or show the
' Program window, hover effects on a label, and a history list backed by the project's
' Data\histor.log file. Each handler returns at once while RunProj.isINITIALIZATED is set,
' otherwise wraps its work in a PropertysSobyt created with the event name and closed with
' Zavershit. Registry, process, file and clipboard work all goes through helper objects looked up
' by unique name with GetObjFromUniqName. The list handlers keep the on-screen history and the log
' file in step.
Partial Module CodeAlg
    Sub Окно10Меню1_Настройки_Реестр0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Настройки_Реестр0.Click
        ' While RunProj.isINITIALIZATED is true the click is ignored, so no registry change or
        ' launch happens.
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Настройки_Реестр0.MyObj, e, Nothing, "Клик")

        ' From here any runtime error moves on to the next statement instead of leaving the
        ' handler.
        On Error Resume Next
        GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()

        ' The helper returns "Нет" as text for a missing key, and both sides are upper-cased
        ' before comparing. If the Policies\system subkey is absent, no registry-tools policy
        ' exists, so regedit is started directly.
        If returnBoolean(UCase(GetObjFromUniqName("_Полезные объекты._Реестр").Props.Existsubkey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\system")) = UCase("Нет")) Then
            GetObjFromUniqName("_Полезные объекты._Система").Props.Run("regedit.exe", "")
            Exit Sub
        End If
        ' With the subkey present but no DisableRegistryTools value, regedit is again launched
        ' without changes.
        If returnBoolean(UCase(GetObjFromUniqName("_Полезные объекты._Реестр").Props.Existkey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\system\\DisableRegistryTools")) = UCase("Нет")) Then
            GetObjFromUniqName("_Полезные объекты._Система").Props.Run("regedit.exe", "")
            Exit Sub
        End If
        ' Any stored value other than "0" is overwritten with 0 as a number before regedit starts.
        ' An existing 1 becomes 0, while an existing 0 falls through to the step below.
        If returnBoolean(GetObjFromUniqName("_Полезные объекты._Реестр").Props.Key("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\system\\DisableRegistryTools") <> "0") Then
            GetObjFromUniqName("_Полезные объекты._Реестр").Props.Createkey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\system\\DisableRegistryTools", "0", "число")
            GetObjFromUniqName("_Полезные объекты._Система").Props.Run("regedit.exe", "")
            Exit Sub
        End If
        ' Only reached when DisableRegistryTools is already 0. It runs reg.exe to set the Explorer
        ' RestrictRun policy to 0, where /f overwrites without a prompt. The console output is
        ' decoded as cp866 and shown in ТекстДаные.
        GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg", "add HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\Explorer /f /v RestrictRun /t reg_dword /d 0", "cp866")

        GetObjFromUniqName("_Полезные объекты._Система").Props.Run("regedit.exe", "")

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_Подробно0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_Подробно0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_Подробно0.MyObj, e, Nothing, "Клик")

        ' The help page opens by passing its address to explorer, which hands it to the default
        ' browser.
        GetObjFromUniqName("_Полезные объекты._Система").Props.Run("explorer", "http://www.vendor.example/index/keyroll_3/0-36")

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_Напроект0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_Напроект0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_Напроект0.MyObj, e, Nothing, "Клик")

        GetObjFromUniqName("_Полезные объекты._Система").Props.Run("explorer", "http://yasobe.ru/na/keyroll#form_submit")

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_База0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_База0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_База0.MyObj, e, Nothing, "Клик")

        ' Same as the other help items, but launched through explorer.exe by full file name.
        GetObjFromUniqName("_Полезные объекты._Система").Props.Run("explorer.exe", "http://www.vendor.example/index/keyroll_baza_dannykh_reestra/0-37")

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_Клавиши0_Created(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_Клавиши0.Created
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_Клавиши0.MyObj, e, Nothing, "Создание")

        ' When the Клавиши menu item is created, the main window Окно1 is made visible.
        ' Boolean-like properties take the strings "Да" and "Нет".
        GetObjFromUniqName("Окно1.Окно1").Props.Visible = "Да"

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_Клавиши0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_Клавиши0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_Клавиши0.MyObj, e, Nothing, "Клик")

        ' Program's own FormClosing handler is called directly with no event data before the
        ' window is reconfigured and shown again.
        Program0Program0_Formclosing(Program0Program0, Nothing)
        GetObjFromUniqName("Program.Панель 1").Props.Visible = "Да"

        ' Opacity is set to 100 so the window is fully opaque when shown.
        GetObjFromUniqName("Program.Program").Props.Opacity = 100

        GetObjFromUniqName("Program.Program").Props.Show()

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню1_Помощь_О_програме0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню1_Помощь_О_програме0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Помощь_О_програме0.MyObj, e, Nothing, "Клик")

        Program0Program0_Formclosing(Program0Program0, Nothing)
        ' The label is reset to "|" before the window is shown and the stopwatch is started.
        GetObjFromUniqName("Program.Надпись1").Props.Text = "|"


        GetObjFromUniqName("Program.Program").Props.Show()

        GetObjFromUniqName("Program.Секундомер1").Props.Start()

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10НадписьKeyroll0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10НадписьKeyroll0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10НадписьKeyroll0.MyObj, e, Nothing, "Клик")

        ' Clicking the label hides it.
        GetObjFromUniqName("Окно1.НадписьKeyroll").Props.Visible = "Нет"

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10НадписьKeyroll0_Mouseenter(sender As Object, e As System.EventArgs) _
    Handles Окно10НадписьKeyroll0.MouseEnter
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10НадписьKeyroll0.MyObj, e, Nothing, "Наведение курсора")

        ' On hover the label's image moves to the left, and on leave it is centred again, which
        ' gives a simple highlight effect.
        GetObjFromUniqName("Окно1.НадписьKeyroll").Props.Imagealign = "слева"

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10НадписьKeyroll0_Mouseleave(sender As Object, e As System.EventArgs) _
    Handles Окно10НадписьKeyroll0.MouseLeave
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10НадписьKeyroll0.MyObj, e, Nothing, "Отведение курсора")

        GetObjFromUniqName("Окно1.НадписьKeyroll").Props.Imagealign = "центр"

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Большой_список10_Gotfocus(sender As Object, e As System.EventArgs) _
    Handles Окно10Большой_список10.GotFocus
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Большой_список10.MyObj, e, Nothing, "Получение фокуса")

        ' On every focus the list is compared with the current contents of histor.log. It is
        ' reloaded only when they differ, so an unchanged list keeps its items as they are. When
        ' they differ the file is read twice, once for the comparison and once for the assignment.
        If returnBoolean(GetObjFromUniqName("Окно1.Большой список1").Props.Items <> GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Openfile(Papks(LCase("папка проекта")) & "\Data\histor.log", "по умолчанию")) Then


            GetObjFromUniqName("Окно1.Большой список1").Props.Items = GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Openfile(Papks(LCase("папка проекта")) & "\Data\histor.log", "по умолчанию")

        End If

        ''''' Финиш блока 
    End Sub
    Sub Окно10Большой_список10_Selectedindexchanged(sender As Object, e As System.EventArgs) _
    Handles Окно10Большой_список10.SelectedIndexChanged
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Большой_список10.MyObj, e, Nothing, "Изменение выбранной записи")

        ' The selected history entry is copied into the ТекстПуть box, so picking a line fills in
        ' the path.
        GetObjFromUniqName("Окно1.ТекстПуть").Props.Text = GetObjFromUniqName("Окно1.Большой список1").Props.Text

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню_Копировать0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню_Копировать0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню_Копировать0.MyObj, e, Nothing, "Клик")

        ' Only the selected item is copied to the clipboard, not the whole list.
        GetObjFromUniqName("_Полезные объекты._Система").Props.Clipboardtext = GetObjFromUniqName("Окно1.Большой список1").Props.Selecteditem

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub
    Sub Окно10Меню_Удалить0_Click(sender As Object, e As System.EventArgs) _
    Handles Окно10Меню_Удалить0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        ''''' Старт блока 
        Dim sobyt As New PropertysSobyt(Окно10Меню_Удалить0.MyObj, e, Nothing, "Клик")

        ' The selected entry is removed first, and then the whole remaining list is written back
        ' to histor.log. This keeps the file equal to the list, so the next focus comparison finds
        ' no difference and does not reload.
        GetObjFromUniqName("Окно1.Большой список1").Props.Itemsremove(GetObjFromUniqName("Окно1.Большой список1").Props.Selecteditem)
        GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Saveinfile(Papks(LCase("папка проекта")) & "\Data\histor.log", GetObjFromUniqName("Окно1.Большой список1").Props.Items, "по умолчанию")

        sobyt.Zavershit()
        ''''' Финиш блока 
    End Sub

End Module
