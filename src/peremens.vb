' The running project: the objects of module CodeAlg found by their unique names, the start-up
' flags the handlers test, and the value rules ("Да"/"Нет", numbers as text) they share.
Public Class Project
    ''' <summary>True while Sub Main builds the windows; every handler does nothing then.</summary>
    Public isINITIALIZATED As Boolean
    ''' <summary>Set once the program is ending, so that closing windows are not only hidden.</summary>
    Public isCLOSING As Boolean

    ''' <summary>
    ''' "Окно1.Меню1 Настройки Вид" names the field Окно10Меню1_Настройки_Вид0: spaces become "_"
    ''' and each part gets a trailing "0".
    ''' </summary>
    Public Function GetObjFromUniqName(ByVal name As String) As Object
        Dim field As String = ""
        For Each part As String In name.Split("."c)
            field &= part.Replace(" ", "_") & "0"
        Next
        Return GetType(CodeAlg).GetProperty(field).GetValue(Nothing, Nothing)
    End Function
End Class

Public Module peremens
    Public RunProj As New Project()
    ''' <summary>Marks a parameter name of the running event, as in ParamyUp(MyZnak &amp; "НОМЕР СТРОКИ").</summary>
    Public MyZnak As String = "@"
    ''' <summary>The folders the handlers build paths from, each with a trailing separator.</summary>
    Public Papks As New Dictionary(Of String, String) From {
        {"папка проекта", AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar},
        {"_временная папка", IO.Path.GetTempPath().TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar}}

    Public Function GetObjFromUniqName(ByVal name As String) As Object
        Return RunProj.GetObjFromUniqName(name)
    End Function

    ''' <summary>"Да", True and "True" are yes; "Нет", False, "" and anything else are no.</summary>
    Public Function returnBoolean(ByVal value As Object) As Boolean
        If TypeOf value Is Boolean Then Return CBool(value)
        Dim text As String = UCase(Trim(CStr(If(value, ""))))
        Return text = "ДА" OrElse text = "TRUE"
    End Function

    Public Function DaOrNet(ByVal value As Object) As Boolean
        Return returnBoolean(value)
    End Function

    ''' <summary>Numbers are kept as text; "" and text that is no number count as 0.</summary>
    Public Function ToDouble(ByVal value As Object) As Double
        If TypeOf value Is Double OrElse TypeOf value Is Integer Then Return CDbl(value)
        Dim result As Double
        Dim text As String = Trim(CStr(If(value, ""))).Replace(",", ".")
        Double.TryParse(text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, result)
        Return result
    End Function

    ''' <summary>The interface is Russian only, so a text translates to itself.</summary>
    Public Function trans(ByVal text As String, ByVal a As Boolean, ByVal b As Boolean, ByVal c As Boolean, ByVal d As Boolean) As String
        Return text
    End Function

    ''' <summary>True drops the typed key: a read-only box takes none, the others take every key.</summary>
    Public Function TextBoxAllow(ByVal sender As Object, ByVal e As KeyPressEventArgs) As Boolean
        Return CType(sender, TextBoxBase).ReadOnly
    End Function

    ''' <summary>Yes/no as the handlers compare it.</summary>
    Public Function Da(ByVal value As Boolean) As String
        Return If(value, "Да", "Нет")
    End Function
End Module

Public Module peremens2
    Public proj As Project = RunProj
End Module

''' <summary>The running event: its object, its arguments and its name.</summary>
Public Class PropertysSobyt
    Public Obj As Object
    Public E As Object
    Public Name As String

    ''' <summary>Counts the events begun: a handler's own call of another, with no arguments, begins none.</summary>
    Public Shared Begun As Integer

    Public Sub New(ByVal obj As Object, ByVal e As Object, Optional ByVal x As Object = Nothing, Optional ByVal name As String = "")
        Me.Obj = obj
        Me.E = e
        Me.Name = name
        If e IsNot Nothing Then Begun += 1
    End Sub

    ''' <summary>Row, column or key of the event; "" when the handler was called without one.</summary>
    Public Function ParamyUp(ByVal name As String) As String
        If E Is Nothing Then Return ""
        Select Case UCase(Mid(name, Len(MyZnak) + 1))
            Case "НОМЕР СТРОКИ" : Return CStr(E.RowIndex)
            Case "НОМЕР СТОЛБЦА" : Return CStr(E.ColumnIndex)
            Case "НАЖАТАЯ КЛАВИША" : Return E.KeyCode.ToString()
        End Select
        Return ""
    End Function

    ''' <summary>Ends the event: nothing is held open while it runs.</summary>
    Public Sub Zavershit()
    End Sub
End Class
