' Two click handlers, one loading the "my_list" table and one loading the "test" table, into the
' table object "Окно1.Таблица1". Each handler does nothing while RunProj.isINITIALIZATED is true.
' When the "ГалочкаБаза" checkbox is set, the table comes from an .accdb file; otherwise it comes
' from an .rtf file. The window title is then set, and the label "НадписьТаблицы" takes the
' pressed button's text and image after its old text is saved in "ПамятьЗначение".
Imports peremens

Partial Module CodeAlg

    Public Sub Окно10КнопкаМой0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10КнопкаМой0.Click
        If (peremens.RunProj.isINITIALIZATED) Then
            Return
        End If
        Dim sobyt As New PropertysSobyt( Окно10КнопкаМой0.MyObj, e, Nothing, "Клик")

If ( returnBoolean( (RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) ) ) Then
  Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0,Nothing)
  RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\my_list.accdb","KEYROLL")
  ' UCase makes the match case-insensitive, but the trailing space in "1 " still counts, so a cell
  ' holding just "1" fails this test.
  If ( returnBoolean( UCase( RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0,0))  = UCase( "1 ") ) ) Then
    ' The .rtf name comes from Split's part 2 of the window title cut at "- ", so it relies on the
    ' title set by the previous load.
    RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split( RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text , "- " , 2))
    ' Leaving here skips the label updates below and sobyt.Zavershit().
    Exit Sub
  Else
    RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - my_list.accdb"
   RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ""
  End If
Else
  RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\my_list.rtf")
 RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - my_list.rtf"
End If
 ' This must run before the next line, or the old label text would be lost.
 RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
 RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаМой").Props.Text
 RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаМой").Props.Image
      ' Only the paths that do not exit early reach this call.
      sobyt.Zavershit()
    End Sub

    ''' <summary>
    ''' Same flow as the handler above, using test.accdb and test.rtf.
    ''' </summary>
    Public Sub Окно10КнопкаТест0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Окно10КнопкаТест0.Click
        If (peremens.RunProj.isINITIALIZATED) Then
            Return
        End If
        Dim sobyt As New PropertysSobyt( Окно10КнопкаТест0.MyObj, e, Nothing, "Клик")

If ( returnBoolean( (RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) ) ) Then
  Окно10КнопкаТаблПров0_Click(Окно10КнопкаТаблПров0,Nothing)
  RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess("Data\access\test.accdb","KEYROLL")
  ' As above, the cell must equal "1 " including its trailing space.
  If ( returnBoolean( UCase( RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(0,0))  = UCase( "1 ") ) ) Then
    RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split( RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text , "- " , 2))
    Exit Sub
  Else
    RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица данных Access - test.accdb"
   RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text = ""
  End If
Else
  RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Opentable("Data\rtf\test.rtf")
 RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text = "Таблица - test.rtf"
End If
 ' Saves the old label text before the label takes the Тест button's text and image.
 RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text
 RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Text = RunProj.GetObjFromUniqName("Окно1.КнопкаТест").Props.Text
 RunProj.GetObjFromUniqName("Окно1.НадписьТаблицы").Props.Image = RunProj.GetObjFromUniqName("Окно1.КнопкаТест").Props.Image
      sobyt.Zavershit()
    End Sub

End Module
