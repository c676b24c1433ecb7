Partial Module CodeAlg


#Region "Обработчики событий форм, кнопок, меню и тд"

#Region "НАСТРОЙКИ"


    ''' <summary>
    ''' Saves the table under a name the user picks in the save dialog, then retitles the window
    ''' after the chosen file.
    ''' </summary>
    Public Sub Окно10Меню1_Файл_Сохранить0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Меню1_Файл_Сохранить0.Click
        ' When the flag is True the handler returns before creating sobyt, so Zavershit is never
        ' called for it.
        If RunProj.isINITIALIZATED Then Return
        ' The event record opened here is closed by Zavershit at the end, on both the saved and
        ' the cancelled path.
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Файл_Сохранить0.MyObj, e, Nothing, "Клик")
        '--------------------------------------------
        RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Initialdirectory = Papks(LCase("папка проекта")) & "Data\rtf"
        ' The suggested name is part 2 of the window title split on "- ". This matches the
        ' "Таблица - <name>" title written after a successful save, so a title such as "Таблица -
        ' keys.rtf" offers the part after the separator.
        RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Filename = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2)
        ' The directory and name must be set before Showdialog so the dialog opens with them;
        ' Wascancel and Filename are read only after it returns.
        RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Showdialog()
        ' Saves only when Wascancel is "Нет", ignoring case. Any other value, including empty,
        ' skips the save and leaves the title unchanged.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Wascancel) = UCase("Нет")) Then
            ' Filename is read again after the dialog, so the table goes to the path the user
            ' finally chose, not the suggestion.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Savetable(RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Filename)
            ' Only the file name part of the path goes into the title, after the "Таблица - "
            ' prefix that the name suggestion above relies on.
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - " & RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilename(RunProj.GetObjFromUniqName("Окно1.Окно сохраненияСписка").Props.Filename)
            Окно10НадписьТаблицы0_Textchanged(Окно10НадписьТаблицы0, Nothing)
        End If
        Call sobyt.Zavershit()
    End Sub
    '--------------------------------------------
    Public Sub Окно10Меню1_Файл_Выход0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Меню1_Файл_Выход0.Click
        If RunProj.isINITIALIZATED Then Return
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Файл_Выход0.MyObj, e, Nothing, "Клик")
        '--------------------------------------------
        Call Окно10Окно10_Formclosing(Окно10Окно10, Nothing)
        ' The form's closing handler is called directly with no event args, and the click record
        ' is closed only after it returns.
        Call sobyt.Zavershit()
    End Sub
    '--------------------------------------------
    Public Sub Окно10Меню1_Файл_Перезагрузка0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Меню1_Файл_Перезагрузка0.Click
        If RunProj.isINITIALIZATED Then Return
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Файл_Перезагрузка0.MyObj, e, Nothing, "Клик")
        '--------------------------------------------
        RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Showmessage("Перезагрузить компьютер?", "ок отмена", "вопросительное", "Keyroll")
        ' Restarts only after the user confirms with OK.
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Показать сообщение").Props.Wasok) Then
            ' Any answer other than OK skips this and goes straight to closing the event record.
            RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Restart()
        End If
        Call sobyt.Zavershit()
    End Sub
    '--------------------------------------------
    Public Sub Окно10Меню1_Настройки_Вид0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Меню1_Настройки_Вид0.Click
        If RunProj.isINITIALIZATED Then Return
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Настройки_Вид0.MyObj, e, Nothing, "Клик")
        '--------------------------------------------
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Вид").Props.Checked) Then
            ' A checked Вид item lets the table select single cells as well as rows; the same
            ' check also turns off the undo toolbar button when a row is deleted.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selectionmode = "ячейки и строки"
        Else
            ' Unchecked, selection falls back to whole rows only.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Selectionmode = "строки"
        End If
        Call sobyt.Zavershit()
    End Sub
    '--------------------------------------------
    Public Sub Окно10Меню1_Настройки_Поверх0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Меню1_Настройки_Поверх0.Click
        If RunProj.isINITIALIZATED Then Return
        Dim sobyt As New PropertysSobyt(Окно10Меню1_Настройки_Поверх0.MyObj, e, Nothing, "Клик")
        '--------------------------------------------
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.TopMost) = UCase("Нет")) Then
            ' The menu check mark is set together with TopMost in both branches, so the two stay
            ' in step.
            RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Поверх").Props.Checked = "Да"
            ' The test ignores case, so TopMost "нет" or "Нет" puts the window on top here, while
            ' "Да", empty or any other value goes to the off branch.
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.TopMost = "Да"
        Else
            ' Turning off always writes "Нет", so the next click sees a value the test above
            ' matches.
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.TopMost = "Нет"
            RunProj.GetObjFromUniqName("Окно1.Меню1 Настройки Поверх").Props.Checked = "Нет"
        End If
        Call sobyt.Zavershit()
    End Sub

#End Region
#End Region


End Module
