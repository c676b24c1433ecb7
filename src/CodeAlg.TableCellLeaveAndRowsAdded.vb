Partial Module CodeAlg

#Region "Таблица10"
    Sub Окно10Таблица10_Cellleave(sender As Object, e As DataGridViewCellEventArgs) Handles Окно10Таблица10.CellLeave
         ' Returning here, before the event object is created, means no Zavershit call is needed
         ' on this path.
         If RunProj.isINITIALIZATED
            Exit Sub
        End If
        ' The PropertysSobyt object is created before the handler body and closed by Zavershit at
        ' the end.
        Dim sobyt As New PropertysSobyt(Окно10Таблица10.MyObj,e,, "Ячека потеряла фокус") 
  ' Enabled takes the text value "Нет", not a Boolean.
  RunProj.GetObjFromUniqName("Окно1.Инструмент Вперед").Props.Enabled = "Нет"
RunProj.GetObjFromUniqName("Окно1.Инструмент Отмена").Props.Enabled = "Нет"
        
        sobyt.Zavershit
End Sub

Sub Окно10Таблица10_Mouseenter(sender As Object, e As EventArgs) Handles Окно10Таблица10.MouseEnter
   If RunProj.isINITIALIZATED
     Exit Sub
End If
Dim sobyt As New PropertysSobyt(Окно10Таблица10.MyObj,e,, "Наведение курсора") 

' Fills the path only when it is empty: for a ПамятьСтроки value of 5, the text becomes
' Itemvalue(5,2) & "/" & Itemvalue(5,3) from Таблица1.
If UCase(RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text) = UCase("") Then
RunProj.GetObjFromUniqName("Окно1.ТекстПуть").Props.Text = RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value,2) & "/" & RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value,3)
End If

' From here on, runtime errors are skipped, so Zavershit still runs if the next setting throws.
On Error Resume Next
RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors = True
        
        sobyt.Zavershit
End Sub

Sub Окно10Таблица10_Rowsadded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles Окно10Таблица10.RowsAdded
 If RunProj.isINITIALIZATED
            Exit Sub
        End If
        Dim sobyt As New PropertysSobyt(Окно10Таблица10.MyObj,e,, "Добавли строку") 
' Leaves before any database work when the table's isSelecExecute flag is True.
If Окно10Таблица10.Props.isSelecExecute = True Then Exit Sub

' UCase makes the "Нет" check case-insensitive.
If returnBoolean(UCase(RunProj.GetObjFromUniqName("Окно1.ГалочкаБаза").Props.Checked) = UCase("Нет")) Then Exit Sub

' Continues only when Indexofignorecase does not return "0" for "Access" in the Окно1 title.
If returnBoolean(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Indexofignorecase(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text,"Access",1) <> "0") Then

' Advances the row counter, so a value of 7 gives the new record the number 8.
RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value = ToDouble(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value) + ToDouble("1")

' The database file name is the title part that Split returns for "- " with index 2. The table
' name is KEYROLL joined with the НадписьТаблица text.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.SQLqueryinto("access",(Papks(LCase("папка проекта")) & "Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text,"- ",2)),"INSERT INTO KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text & " (№, Комментарий, Раздел, Имя, Тип, Значение) VALUES (" & RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value & ", 'Комментарий', 'Раздел', '', '', '')")


 
' Reopens the same table so that Таблица1 reloads after the insert.
RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.OpenAccess(("Data\access\" & RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Split(RunProj.GetObjFromUniqName("Окно1.Окно1").Props.Text,"- ",2)),("KEYROLL" & RunProj.GetObjFromUniqName("Окно3.НадписьТаблица").Props.Text))

End If

        
        sobyt.Zavershit
End Sub
#End Region

End Module
