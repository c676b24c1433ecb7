' Reopens the most recent data source listed in the project's Data\recent.ini when the
' Окно10Таблица10 table is created. The file's text is stored in Окно1.Текстовый документReg and
' read as ';'-separated fields: field 1 is the source path, field 2 gives the Access key and a
' caption, field 3 a caption and field 4 an image. If the source file is missing, control goes to
' the Окно10КнопкаЗащита0 click handler and nothing is opened.
Imports System.Runtime.InteropServices, System.Threading, My, My.Resources
Partial Module CodeAlg

    Public Sub Окно10Таблица10_Created(sender As Object, e As EventArgs) Handles Окно10Таблица10.Created
        ' Nothing below runs while RunProj.isINITIALIZATED is True.
        If RunProj.isINITIALIZATED = True Then Exit Sub
        Dim sobyt As New PropertysSobyt(Окно10Таблица10.MyObj, e, Nothing, "Создание")

        ' The file is read with the cp866 code page, and every later step re-splits this stored
        ' text.
        RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Openfile(Papks(LCase("папка проекта")) & "Data\recent.ini", "cp866")

        ' Existfile's answer is compared with "Нет" after both are upper-cased; for
        ' "C:\db.mdb;x;Cap;icon.png", field 1 "C:\db.mdb" is the path checked.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Existfile(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 1))) = UCase("Нет")) Then
            Окно10КнопкаЗащита0_Click(Окно10КнопкаЗащита0, Nothing)
            Exit Sub
        End If

        '/ Нужно ли открывать MDB таблицу данных AcessSQL
        If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ".mdb", 1) <> "0" Or _
            RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ".accdb", 1) <> "0") Then

            ' The test above searches the whole stored text, not only field 1. Field 2 is split on
            ' "; " with a space, so "a.mdb; pw" gives the key "KEYROLLpw".
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 1), "KEYROLL" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "; ", 2))
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - " & RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilename(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 1))
            RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, "; ", 2)

        Else
            '/ Открытие таблицы 
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 1))
            ' Sources without those extensions go through Opentable, and Окно3.НадписьТаблица is
            ' not set on this path.
            RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - " & RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Getfilename(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 1))
        End If

        Окно10Окно10_Textchanged(Окно10Окно10, Nothing)

        '/ Подпись к таблице
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 3)
        '/ Иконка таблицы
        RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Текстовый документReg").Props.Text, ";", 4)
        ' Completes the event object created with "Создание" at the start.
        sobyt.Zavershit()
    End Sub
End Module
