' Copies a text document into a label one character per timer tick, appends a dated signature
' ending in ">" to that document when a label paints, and closes the window, changes its border
' style or deletes a file in response to other events. Each handler finds runtime objects by
' unique name through peremens.RunProj and returns at once while isINITIALIZATED is true;
' otherwise it brackets its work between constructing a PropertysSobyt and calling Zavershit. The
' tick and paint handlers share the memory objects ПамятьНомер and ПамятьСимвол. The ">" written
' by the paint handler is the character that stops the tick handler.
Partial Module CodeAlg

    ''' <summary>
    ''' Each tick advances ПамятьНомер by one, reads the single document character at that position
    ''' and inserts it into Надпись1 at the same position, so the label gains one character per
    ''' tick. For example, a counter of 4 becomes 5, and character 5 of the document is copied to
    ''' position 5 of the label.
    ''' </summary>
    Sub Program0Секундомер10_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0Секундомер10.Tick
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0Секундомер10.MyObj, e, Nothing, "Тикнул")
        peremens.RunProj.GetObjFromUniqName("Program.ПамятьНомер").Props.Value = peremens.ToDouble(peremens.RunProj.GetObjFromUniqName("Program.ПамятьНомер").Props.Value) + peremens.ToDouble("1")
        peremens.RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Substring(peremens.RunProj.GetObjFromUniqName("Program.Текстовый документ1").Props.Text, peremens.RunProj.GetObjFromUniqName("Program.ПамятьНомер").Props.Value, 1)
        peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Text = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Insert(peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Text, peremens.RunProj.GetObjFromUniqName("Program.ПамятьНомер").Props.Value, peremens.RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value)
        ' UCase is applied to both sides, but ">" has no case, so this only tests for the end
        ' marker.
        If peremens.returnBoolean(UCase(peremens.RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value) = UCase(">")) Then
            peremens.RunProj.GetObjFromUniqName("Program.Секундомер1").Props.Stop()
            ' Once the marker is reached, the timer stops, and every ">|" in the label becomes "."
            ' before the icon and the link are shown.
            peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Text = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Replaceall(peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Text, ">|", ".")
            peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Image = "Data\ico\keyroll.ico"
            peremens.RunProj.GetObjFromUniqName("Program.Надпись1").Props.Imagealign = "низ"
            peremens.RunProj.GetObjFromUniqName("Program.Ссылка1").Props.Visible = "Да"
        End If
        sobyt.Zavershit()
    End Sub

    Sub Program0Надпись10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Program0Надпись10.Paint
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0Надпись10.MyObj, e, Nothing, "Прорисовка")
        ' Order matters: the document length is stored first so the insert below lands at the end.
        ' For "Hi", the length is 2, so the signature goes after "i".
        ' The signature goes in once: a document that holds the end marker already has it.
        If peremens.returnBoolean(peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Consistno(peremens.RunProj.GetObjFromUniqName("Program.Текстовый документ1").Props.Text, ">")) Then
            ' ПамятьСимвол holds a length here, not a character; the next tick overwrites it with
            ' a character.
            peremens.RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Charslength(peremens.RunProj.GetObjFromUniqName("Program.Текстовый документ1").Props.Text)
            ' The inserted block ends with ">", the character at which the tick handler stops
            ' copying.
            peremens.RunProj.GetObjFromUniqName("Program.Текстовый документ1").Props.Text = peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Текст").Props.Insert(peremens.RunProj.GetObjFromUniqName("Program.Текстовый документ1").Props.Text, peremens.RunProj.GetObjFromUniqName("Program.ПамятьСимвол").Props.Value, "- " & peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Дата").Props.Today & ", TordaTro." & vbCrLf & "" & vbCrLf & ">")
        End If
        sobyt.Zavershit()
    End Sub

    Sub Program0КнопкаВыкл0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0КнопкаВыкл0.Click
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0КнопкаВыкл0.MyObj, e, Nothing, "Клик")
        ' Closes the window object named Program.Program.
        peremens.RunProj.GetObjFromUniqName("Program.Program").Props.Close()
        sobyt.Zavershit()
    End Sub

    Sub Program0НадписьКлава20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0НадписьКлава20.Click
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0НадписьКлава20.MyObj, e, Nothing, "Клик")
        ' Sets the same border style as the click handler for НадписьКлава0, so clicking either
        ' label has the same effect.
        peremens.RunProj.GetObjFromUniqName("Program.Program").Props.Formborderstyle = "фиксированное окно инструментов"
        sobyt.Zavershit()
    End Sub

    Sub Program0НадписьКлава20_Created(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0НадписьКлава20.Created
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0НадписьКлава20.MyObj, e, Nothing, "Создание")
        ' Deletes the file while the label is being created, before any click on it can be
        ' handled.
        peremens.RunProj.GetObjFromUniqName("_Полезные объекты._Файлы и папки").Props.Delete("\Data\recent.ini")
        sobyt.Zavershit()
    End Sub

    Sub Program0НадписьКлава0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program0НадписьКлава0.Click
        If peremens.RunProj.isINITIALIZATED Then Exit Sub
        Dim sobyt As New PropertysSobyt(Program0НадписьКлава0.MyObj, e, Nothing, "Клик")
        peremens.RunProj.GetObjFromUniqName("Program.Program").Props.Formborderstyle = "фиксированное окно инструментов"
        sobyt.Zavershit()
    End Sub

End Module

''' <summary>
''' Holds parallel arrays of split strings, texts and indexes; which arrays are filled depends on
''' the constructor used.
''' </summary>
Public Structure MySplitStruct
    Dim splity As String()
    Dim texty As String()
    Dim indexy As Integer()
    Sub New(ByVal splits As String(), ByVal texts As String())
        Me.splity = splits
        Me.texty = texts
    End Sub
    ''' <summary>
    ''' The Boolean is never read; it only gives this overload a signature distinct from the others.
    ''' splity stays Nothing, and indexy holds one zero.
    ''' </summary>
    Sub New(ByVal nennuzhnaya_peremennaya As Boolean, ByVal ParamArray texts As String())
        Me.texty = texts
        Me.indexy = New Integer() {0}
    End Sub
    Sub New(ByVal splits As String(), ByVal texts As String(), ByVal indexs As Integer())
        Me.splity = splits
        Me.texty = texts
        Me.indexy = indexs
    End Sub
    ''' <summary>
    ''' The Integer 0 becomes the string "0" by implicit conversion, so splity holds that one string
    ''' and texty holds the single text.
    ''' </summary>
    Sub New(ByVal texts As String)
        Me.splity = New String() {0}
        Me.texty = New String() {texts}
        Me.indexy = New Integer() {0}
    End Sub
End Structure
