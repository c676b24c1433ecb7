' Handles clicks on two window-10 buttons, computer and internet, which differ only in Access key,
' table number and fallback RTF file. With window 1's base checkbox ticked, each runs the
' table-check handler and opens its key row from db_keyroll.accdb. A first cell of "1 " opens an
' RTF named from window 1's title and returns. Otherwise, or with the checkbox clear, it sets the
' title, keeps the old caption, shows the button's text and image, and finishes the event.
Partial Module CodeAlg

    Public Sub Окно10КнопкаКомпьютер0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10КнопкаКомпьютер0.Click
        ' Clicks during project initialization are ignored before any event object is created.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаКомпьютер0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL5")
            ' UCase on both sides makes the test case-insensitive; the trailing space in "1 " is
            ' part of the expected value.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                ' The file name is cut from the title text after "- ", so the title must already
                ' carry a file name.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                ' Returning here skips the caption updates and the Zavershit call below.
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                ' Window 3's table label gets this button's number, 5 here and 6 for the internet
                ' button.
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ("5 ")
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\moj_kompjuter.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - moj_kompjuter.rtf"
        End If
        ' The current caption is saved before it is overwritten, so ПамятьЗначение holds the
        ' previous one.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаКомпьютер").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаКомпьютер").Props.Image
        sobyt.Zavershit()
    End Sub


    Public Sub Окно10КнопкаEnternet0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Окно10КнопкаEnternet0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаEnternet0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL6")
            ' Same flow as the computer handler, with key KEYROLL6 and internet_explorer.rtf as
            ' the fallback.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ("6 ")
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\internet_explorer.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - internet_explorer.rtf"
        End If
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаEnternet").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаEnternet").Props.Image
        sobyt.Zavershit()
    End Sub
End Module
