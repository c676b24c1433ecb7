Partial Module CodeAlg


  Sub Окно10КнопкаЗапуск0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10КнопкаЗапуск0.Click
    ' While the project reports isINITIALIZATED, the click does nothing and no event object is
    ' made.
    If peremens.RunProj.isINITIALIZATED Then Exit Sub
    Dim sobyt As New PropertysSobyt(Окно10КнопкаЗапуск0.MyObj, e, Nothing, "Клик")
    If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
      Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
      peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL11")
      ' Cell (0,0) of the Access table just opened is compared with "1 ", ignoring case; the
      ' trailing space must match.
      If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
        ' On a match, the title is split on "- " and piece 2 is added to Data\rtf\, so a title
        ' like "Таблица - zapusk_programm.rtf" names the file; the return skips the caption
        ' update.
        peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
        Exit Sub
      Else
        peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
        ' The configuration handler clears this label instead.
        peremens.RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = "11 "
      End If
    Else
      peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\zapusk_programm.rtf")
      peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - zapusk_programm.rtf"
    End If
    ' The old caption is kept before it is overwritten.
    peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
    peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = peremens.RunProj.GetObjFromUniqName("Окно1.КнопкаЗапуск").Props.Text
    peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = peremens.RunProj.GetObjFromUniqName("Окно1.КнопкаЗапуск").Props.Image
    sobyt.Zavershit()
  End Sub

  Sub Окно10КнопкаКонфигурация0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10КнопкаКонфигурация0.Click
    If peremens.RunProj.isINITIALIZATED Then Exit Sub
    Dim sobyt As New PropertysSobyt(Окно10КнопкаКонфигурация0.MyObj, e, Nothing, "Клик")
    If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) Then
      Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0, Nothing)
      ' Same flow, but reads the KEYROLL table.
      peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\db_keyroll.accdb", "KEYROLL")
      If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0, 0)) = UCase("1 ")) Then
        peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text, "- ", 2))
        Exit Sub
      Else
        peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - db_keyroll.accdb"
        peremens.RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ""
      End If
    Else
      peremens.RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\konfiguracija.rtf")
      peremens.RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - konfiguracija.rtf"
    End If
    peremens.RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
    peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = peremens.RunProj.GetObjFromUniqName("Окно1.КнопкаКонфигурация").Props.Text
    peremens.RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = peremens.RunProj.GetObjFromUniqName("Окно1.КнопкаКонфигурация").Props.Image
    sobyt.Zavershit()
  End Sub

End Module
