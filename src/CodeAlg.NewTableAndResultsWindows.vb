' Handles the button clicks and window events for forms Окно2 and Окно3. Every handler returns at
' once while RunProj.isINITIALIZATED is true. Otherwise it builds a PropertysSobyt before its work
' and calls Zavershit after it. The name button copies a template file from the project's Data
' folder to a new file named from Окно2.ТекстИмя. Which template and folder it uses depends on
' Окно2's caption text.
Partial Module CodeAlg

    Public Sub Окно20КнопкаИмя0_Click(sender As Object, e As EventArgs) Handles Окно20КнопкаИмя0.Click
        If RunProj.isINITIALIZATED Then Return

        Dim событие As New PropertysSobyt(Окно20КнопкаИмя0.MyObj, e, Nothing, "Клик")

        ' Both sides are upper-cased, so the caption comparison ignores case; a caption of
        ' "access" also takes this branch.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text) = UCase("Access")) Then
            ' Only the list text "mdb" selects the .mdb template; any other value, including
            ' empty, copies the .accdb template.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно2.СписокAccess").Props.Text) = UCase("mdb")) Then
                ' For example, with ТекстИмя "sales" the template is copied to
                ' Data\access\sales.mdb in the project folder.
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Copy(Papks(LCase("папка проекта")) & "Data\access\keyroll.mdbbak", Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("Окно2.ТекстИмя").Props.Text & ".mdb")
            Else
                RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Copy(Papks(LCase("папка проекта")) & "Data\access\keyroll.accdbbak", Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("Окно2.ТекстИмя").Props.Text & ".accdb")
            End If
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Hide()
            RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ""
        End If

        ' This is a separate If rather than ElseIf, but a caption can't equal both "Access" and
        ' ".rtf", so at most one branch runs.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Text) = UCase(".rtf")) Then
            RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Copy(Papks(LCase("папка проекта")) & "Data\rtf\keyroll.rtfbak", Papks(LCase("папка проекта")) & "Data\rtf\" & RunProj.GetObjFromUniqName("Окно2.ТекстИмя").Props.Text & "." & RunProj.GetObjFromUniqName("Окно2.СписокTxt").Props.Text)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable(Papks(LCase("папка проекта")) & "Data\rtf\" & RunProj.GetObjFromUniqName("Окно2.ТекстИмя").Props.Text & "." & RunProj.GetObjFromUniqName("Окно2.СписокTxt").Props.Text)
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - " & RunProj.GetObjFromUniqName("Окно2.ТекстИмя").Props.Text & "." & RunProj.GetObjFromUniqName("Окно2.СписокTxt").Props.Text
            RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = "Data\ico\tablica2.png"
            RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Hide()
        End If

        событие.Zavershit()
    End Sub

    Public Sub Окно20КнопкаОтмена0_Click(sender As Object, e As EventArgs) Handles Окно20КнопкаОтмена0.Click
        If RunProj.isINITIALIZATED Then Return

        Dim событие As New PropertysSobyt(Окно20КнопкаОтмена0.MyObj, e, Nothing, "Клик")

        ' Cancel only hides Окно2 and creates no file.
        RunProj.GetObjFromUniqName("Окно2.Окно2").Props.Hide()

        событие.Zavershit()
    End Sub

    Public Sub Окно30Окно30_Sizechanged(sender As Object, e As EventArgs) Handles Окно30Окно30.SizeChanged
        If RunProj.isINITIALIZATED Then Return

        Dim Событие As New PropertysSobyt(Окно30Окно30.MyObj, e, Nothing, "Изменились размеры")

        ' Runs when Окно3 is resized but tests Окно1's width. Widths above 1025 set column 5 of
        ' Таблица1 to 700.
        If returnBoolean(ToDouble(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Width) > ToDouble("1025")) Then
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Columnswidth(5) = "700"
        End If

        Событие.Zavershit()
    End Sub

    Public Sub Окно30Окно30_Formclosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Окно30Окно30.FormClosing
        If RunProj.isINITIALIZATED Then Return

        Dim Событие As New PropertysSobyt(Окно30Окно30.MyObj, e, Nothing, "Закрытие окна")

        RunProj.GetObjFromUniqName("Окно3.Таблица2").Props.Cleartable()

        Событие.Zavershit()
    End Sub

    Public Sub Окно30Окно30_Created(sender As Object, e As EventArgs) Handles Окно30Окно30.Created
        If RunProj.isINITIALIZATED Then Return

        Dim Событие As New PropertysSobyt(Окно30Окно30.MyObj, e, Nothing, "Создание")

        ' Each time Окно3 is created, its horizontal position is reset to 150.
        RunProj.GetObjFromUniqName("Окно3.Окно3").Props.X = 150

        Событие.Zavershit()
    End Sub

End Module
