' Opens the Windows Registry Editor at the registry path held in the selected row of a table when
' a popup-menu item is clicked. The handler reads the path from column 2 of that row and expands a
' short hive prefix such as HKCU into its full name. It then writes the path into Regedit's
' LastKey setting with reg.exe and starts regedit.exe, which then shows that key.
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Math
Imports System.Array

Partial Module CodeAlg

    Public Sub Окно10Всплывающее_меню_Список_Реестр0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Окно10Всплывающее_меню_Список_Реестр0.Click
        ' While the project's isINITIALIZATED flag is set, the click does nothing.
        If RunProj.isINITIALIZATED Then Exit Sub
        ' Wraps this click as a "Клик" event, which Zavershit closes at the end.
        Dim sobyt As New PropertysSobyt(Окно10Всплывающее_меню_Список_Реестр0.MyObj, e, Nothing, "Клик")
        ' From here on, a failing step is skipped and the handler goes on with the next line.
        On Error Resume Next
        RunProj.GetObjFromUniqName("_Полезные объекты._Прерывания").Props.Ignoreerrors()
        ' The row index comes from ПамятьСтроки, and column 2 of that row holds the registry path
        ' kept in ПамятьЗначение for the steps below.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
            RunProj.GetObjFromUniqName("Окно1.Таблица1").Props.Itemvalue(RunProj.GetObjFromUniqName("Окно1.ПамятьСтроки").Props.Value, _
              2)
        ' Substring starts at 1 here, so it takes the first four characters, compared without
        ' regard to case; for example "hkcu\Software" becomes "HKEY_CURRENT_USER\Software".
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1, 4)) = _
             UCase("HKCU")) Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
              RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone( _
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "HKCU", "HKEY_CURRENT_USER")
        End If
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1, 4)) = _
             UCase("HKLM")) Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
              RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone( _
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "HKLM", "HKEY_LOCAL_MACHINE")
        End If
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1, 4)) = _
             UCase("HKCR")) Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
             RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone( _
               RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "HKCR", "HKEY_CLASSES_ROOT")
        End If
        ' Only three characters are compared, so "HKU\.DEFAULT" becomes "HKEY_USERS\.DEFAULT"; an
        ' expanded name starts with "HKE", so it never matches here again.
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1, 3)) = _
             UCase("HKU")) Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
             RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone( _
               RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "HKU", "HKEY_USERS")
        End If
        If returnBoolean(UCase(RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, 1, 4)) = _
            UCase("HKCC")) Then
            RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = _
             RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceone( _
               RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value, "HKCC", "HKEY_CURRENT_CONFIG")
        End If
        ' /f overwrites LastKey without asking, and the path is quoted with the "Компьютер\" root
        ' prefix; reg's console output is decoded as cp866 and shown in ТекстДаные.
        RunProj.GetObjFromUniqName("Окно1.ТекстДаные").Props.Text = _
            RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Runwithresult("reg", "add HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Applets\Regedit  /f /v LastKey /t reg_sz /d " & _
              RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Putinquotes("Компьютер\" & _
                RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value), "cp866")
        ' Runs only after LastKey is written, so Regedit starts on the new key.
        RunProj.GetObjFromUniqName("_Полезные объекты._Система").Props.Run("regedit.exe", "-m")
        ' Clears the stored path so the next click starts from an empty value.
        RunProj.GetObjFromUniqName("Окно1.ПамятьЗначение").Props.Value = ""

        sobyt.Zavershit()
    End Sub
End Module
