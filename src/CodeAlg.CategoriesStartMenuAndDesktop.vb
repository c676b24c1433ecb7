' Two click handlers fill the first window's table from one of two sources, chosen by the
' ГалочкаБаза checkbox. Both run in the same order. They return at once while the project is
' initializing and create an event record. They then load either an Access table or a fixed RTF
' file. Finally they save the current table heading, replace it with the clicked button's text and
' image, and complete the event record.
Option Strict Off
Imports conect
Imports System.Data.OleDb
Imports System.Data.odbc
Imports reclama
Imports system.Convert
Imports проверка
Partial Module CodeAlg

    Sub Окно10КнопкаМеню0_Click(sender As Object, e As System.EventArgs) Handles Окно10КнопкаМеню0.Click
        ' Clicks during initialization are ignored completely: no event record is created and no
        ' table is loaded.
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаМеню0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            ' The Access table name (KEYROLL3 here, KEYROLL4 in the desktop handler) is the only
            ' database difference between the two handlers.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL3")

            ' Both sides are uppercased, so the test on the first cell ignores letter case, but
            ' the trailing space in "1 " must still match.
            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                ' The RTF file name is cut from the window caption using the "- " separator, so
                ' the caption set by an earlier click decides which file is reopened.
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                ' This path leaves the caption and heading unchanged and returns before
                ' sobyt.Zavershit.
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                ' "3 " marks this category on the Окно3 label; the desktop handler writes "4 ".
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "3 "
            End If
        Else
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\menju_pusk.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - menju_pusk.rtf"
        End If

        ' The old heading is stored before the next line overwrites it.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаМеню").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаМеню").Props.Image

        ' Only paths that did not exit early reach this completion call.
        sobyt.Zavershit()
    End Sub

    ''' <summary>
    ''' Follows the same steps as the menu handler but uses KEYROLL4, "4 ", rabochij_stol.rtf and
    ''' the КнопкаСтол button.
    ''' </summary>
    Sub Окно10КнопкаСтол0_Click(sender As Object, e As System.EventArgs) Handles Окно10КнопкаСтол0.Click
        If RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10КнопкаСтол0.MyObj, e, Nothing, "Клик")
        If returnBoolean(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
            Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL4")

            If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
                RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
                ' Returns without updating the heading or calling sobyt.Zavershit, as in the menu
                ' handler.
                Exit Sub
            Else
                RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
                RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "4 "
            End If
        Else
            ' Without the checkbox, the fixed RTF file is loaded and the caption names it.
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\rabochij_stol.rtf")
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - rabochij_stol.rtf"
        End If

        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаСтол").Props.Text
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаСтол").Props.Image

        sobyt.Zavershit()
    End Sub


End Module
