Imports System.IO
Imports System.Text

''' <summary>
''' The members the handlers call on an object's Props, late bound, for the object it belongs to.
''' Values are text: "Да"/"Нет" for yes and no, numbers and 1-based positions as text ("0" is
''' not found); rows and columns of a table are 0-based. Assigning New Object() {x} stores x.
''' </summary>
Public Class Props
    Private ReadOnly owner As Object

    Public Sub New(ByVal owner As Object)
        Me.owner = owner
    End Sub

#Region "Values"
    ''' <summary>A value assigned as New Object() {x} is x.</summary>
    Private Shared Function Unwrapped(ByVal value As Object) As Object
        If TypeOf value Is Object() Then Return CType(value, Object())(0)
        Return value
    End Function

    Private Shared Function AsText(ByVal value As Object) As String
        Return CStr(If(Unwrapped(value), ""))
    End Function

    Private Shared Function AsNumber(ByVal value As Object) As Integer
        Return CInt(Int(ToDouble(Unwrapped(value))))
    End Function

    ''' <summary>
    ''' A random number below upTo. The handlers call it as Props.RandomNumber and, through the
    ''' project's import of Props, as RandomNumber: one member serves both.
    ''' </summary>
    Public Shared Function RandomNumber(ByVal upTo As Object) As String
        Static generator As New Random()
        Return CStr(generator.Next(AsNumber(upTo)))
    End Function

    Public Property Text As Object
        Get
            Return owner.Text
        End Get
        Set(ByVal value As Object)
            owner.Text = AsText(value)
        End Set
    End Property

    Public Property Value As Object
        Get
            Return owner.Value
        End Get
        Set(ByVal value As Object)
            owner.Value = AsText(value)
        End Set
    End Property

    Public WriteOnly Property Visible As Object
        Set(ByVal value As Object)
            owner.Visible = returnBoolean(Unwrapped(value))
        End Set
    End Property

    Public Property Enabled As Object
        Get
            Return Da(owner.Enabled)
        End Get
        Set(ByVal value As Object)
            owner.Enabled = returnBoolean(Unwrapped(value))
        End Set
    End Property

    Public Property Checked As Object
        Get
            Return Da(owner.Checked)
        End Get
        Set(ByVal value As Object)
            owner.Checked = returnBoolean(Unwrapped(value))
        End Set
    End Property

    Private imagePath As String = ""
    ''' <summary>The image's path as it was set ("Никакой" for none); the picture is read through a stream.</summary>
    Public Property Image As Object
        Get
            Return imagePath
        End Get
        Set(ByVal value As Object)
            imagePath = Trim(AsText(value))
            If File.Exists(FilePath(imagePath)) Then
                owner.Image = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(FilePath(imagePath))))
            Else
                owner.Image = Nothing
            End If
        End Set
    End Property

    Public WriteOnly Property Imagealign As Object
        Set(ByVal value As Object)
            Select Case AsText(value)
                Case "низ" : owner.ImageAlign = ContentAlignment.BottomCenter
                Case "слева" : owner.ImageAlign = ContentAlignment.MiddleLeft
                Case Else : owner.ImageAlign = ContentAlignment.MiddleCenter
            End Select
        End Set
    End Property

    Public Sub Bringtofront()
        owner.BringToFront()
    End Sub

    ''' <summary>Opens a link through explorer; a link label opens its own text.</summary>
    Public InternetLink As String = "Да"
    Public Sub GoInternetLink(ByVal link As Object)
        Run("explorer", If(link, owner.Text))
    End Sub

    ''' <summary>Counts a timer's ticks.</summary>
    Public IntervalCount As Integer
    Public Sub Start()
        owner.Start()
    End Sub
    Public Sub [Stop]()
        owner.Stop()
    End Sub
#End Region

#Region "Windows"
    ''' <summary>"Да" for the main window, whose closing ends the program.</summary>
    Public MainForm As String = "Нет"
    Public ForbidClose As String = "Нет"

    Public ReadOnly Property Width As Object
        Get
            Return CStr(owner.Width)
        End Get
    End Property

    Public WriteOnly Property X As Object
        Set(ByVal value As Object)
            owner.Left = AsNumber(value)
        End Set
    End Property

    Public Property TopMost As Object
        Get
            Return Da(owner.TopMost)
        End Get
        Set(ByVal value As Object)
            owner.TopMost = returnBoolean(Unwrapped(value))
        End Set
    End Property

    ''' <summary>Percent: 100 is opaque.</summary>
    Public WriteOnly Property Opacity As Object
        Set(ByVal value As Object)
            owner.Opacity = ToDouble(Unwrapped(value)) / 100
        End Set
    End Property

    Public WriteOnly Property Formborderstyle As Object
        Set(ByVal value As Object)
            If AsText(value) = "фиксированное окно инструментов" Then owner.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow Else owner.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End Set
    End Property

    ''' <summary>"нормальный" is the only state the handlers ask for.</summary>
    Public WriteOnly Property Windowstate As Object
        Set(ByVal value As Object)
            If AsText(value) = "нормальный" Then owner.WindowState = FormWindowState.Normal
        End Set
    End Property

    Public Sub Show()
        owner.Show()
    End Sub
    Public Sub Hide()
        owner.Hide()
    End Sub
    Public Sub Close()
        owner.Close()
    End Sub
#End Region

#Region "Text objects and _Текст"
    Private Shared Function Lines(ByVal text As Object) As String()
        Return AsText(text).Replace(vbCrLf, vbLf).Split(vbLf(0))
    End Function

    ''' <summary>Line n (1-based) of the object's text, or of the text given.</summary>
    Public Function Line(ByVal ParamArray args As Object()) As String
        Dim all As String() = Lines(If(args.Length = 1, owner.Text, args(0)))
        Dim index As Integer = AsNumber(args(args.Length - 1))
        If index < 1 OrElse index > all.Length Then Return ""
        Return all(index - 1)
    End Function

    Public ReadOnly Property Linescount As Object
        Get
            Return CStr(Lines(owner.Text).Length)
        End Get
    End Property

    ''' <summary>Part n (1-based) of the text cut at the delimiter; "" past the last.</summary>
    Public Function Split(ByVal text As Object, ByVal delimiter As Object, ByVal n As Object) As String
        Dim parts As String() = AsText(text).Split(New String() {AsText(delimiter)}, StringSplitOptions.None)
        Dim index As Integer = AsNumber(n)
        If index < 1 OrElse index > parts.Length Then Return ""
        Return parts(index - 1)
    End Function

    Public Function Splitcount(ByVal text As Object, ByVal delimiter As Object) As String
        Return CStr(AsText(text).Split(New String() {AsText(delimiter)}, StringSplitOptions.None).Length)
    End Function

    Public Function Indexof(ByVal text As Object, ByVal part As Object, ByVal start As Object) As String
        Return CStr(InStr(Math.Max(1, AsNumber(start)), AsText(text), AsText(part), CompareMethod.Binary))
    End Function

    Public Function Indexofignorecase(ByVal text As Object, ByVal part As Object, ByVal start As Object) As String
        Return CStr(InStr(Math.Max(1, AsNumber(start)), AsText(text), AsText(part), CompareMethod.Text))
    End Function

    ''' <summary>The position of part outside the quoted stretches of the text.</summary>
    Public Function Indexofwithoutquotes(ByVal text As Object, ByVal part As Object, ByVal start As Object) As String
        Dim chars As Char() = AsText(text).ToCharArray()
        Dim quoted As Boolean = False
        For i As Integer = 0 To chars.Length - 1
            If chars(i) = """"c Then quoted = Not quoted
            If quoted OrElse chars(i) = """"c Then chars(i) = ChrW(0)
        Next
        Return Indexof(New String(chars), part, start)
    End Function

    ''' <summary>The number of the first line from start on that holds part, "0" if none.</summary>
    Public Function Indexofline(ByVal text As Object, ByVal part As Object, ByVal start As Object) As String
        Dim all As String() = Lines(text)
        For i As Integer = Math.Max(1, AsNumber(start)) To all.Length
            If InStr(all(i - 1), AsText(part), CompareMethod.Text) > 0 Then Return CStr(i)
        Next
        Return "0"
    End Function

    Public Function Substring(ByVal text As Object, ByVal start As Object, ByVal length As Object) As String
        If AsNumber(length) < 1 OrElse AsNumber(start) < 1 Then Return ""
        Return Mid(AsText(text), AsNumber(start), AsNumber(length))
    End Function

    Public Function Remove(ByVal text As Object, ByVal start As Object, ByVal length As Object) As String
        Dim t As String = AsText(text)
        If AsNumber(start) < 1 OrElse AsNumber(start) > t.Length Then Return t
        Return Left(t, AsNumber(start) - 1) & Mid(t, AsNumber(start) + Math.Max(0, AsNumber(length)))
    End Function

    ''' <summary>Puts part into the text so that it starts at the position.</summary>
    Public Function Insert(ByVal text As Object, ByVal position As Object, ByVal part As Object) As String
        Dim t As String = AsText(text)
        Dim at As Integer = Math.Min(Math.Max(1, AsNumber(position)), t.Length + 1)
        Return Left(t, at - 1) & AsText(part) & Mid(t, at)
    End Function

    Public Function Trimall(ByVal text As Object) As String
        Return AsText(text).Trim()
    End Function

    Public Function Trimstart(ByVal text As Object) As String
        Return AsText(text).TrimStart()
    End Function

    ''' <summary>Drops the last character.</summary>
    Public Function Trimend(ByVal text As Object) As String
        Dim t As String = AsText(text)
        Return If(t.Length = 0, t, t.Substring(0, t.Length - 1))
    End Function

    ''' <summary>"Нет" when the text holds part.</summary>
    Public Function Consistno(ByVal text As Object, ByVal part As Object) As String
        Return Da(Not AsText(text).Contains(AsText(part)))
    End Function

    Public Function Putinquotes(ByVal text As Object) As String
        Return """" & AsText(text) & """"
    End Function

    Public Function Deletequotes(ByVal text As Object) As String
        Return AsText(text).Replace("""", "")
    End Function

    Public Function Replaceall(ByVal text As Object, ByVal part As Object, ByVal replacement As Object) As String
        If AsText(part) = "" Then Return AsText(text)
        Return AsText(text).Replace(AsText(part), AsText(replacement))
    End Function

    Public Function Replaceone(ByVal text As Object, ByVal part As Object, ByVal replacement As Object) As String
        Dim at As Integer = InStr(AsText(text), AsText(part), CompareMethod.Binary)
        If at = 0 OrElse AsText(part) = "" Then Return AsText(text)
        Return Left(AsText(text), at - 1) & AsText(replacement) & Mid(AsText(text), at + AsText(part).Length)
    End Function

    Public Function Charslength(ByVal text As Object) As String
        Return CStr(AsText(text).Length)
    End Function
#End Region

#Region "_Файлы и папки"
    ''' <summary>
    ''' A Windows path as the handlers write it: "\" parts folders, and a path that begins with
    ''' "\" is taken from the program's folder.
    ''' </summary>
    Private Shared Function FilePath(ByVal path As Object) As String
        Dim p As String = Trim(AsText(path))
        If p.StartsWith("\") Then p = Papks("папка проекта") & p.Substring(1)
        Return p.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>"cp866", "юникод" (UTF-16 with its mark) or "по умолчанию".</summary>
    Private Shared Function Enc(ByVal name As Object) As Encoding
        Select Case LCase(AsText(name))
            Case "cp866" : Return Encoding.GetEncoding(866)
            Case "юникод" : Return Encoding.Unicode
            Case Else : Return Encoding.Default
        End Select
    End Function

    Public Function Existfile(ByVal path As Object) As String
        Return Da(AsText(path) <> "" AndAlso File.Exists(FilePath(path)))
    End Function

    Public Sub Delete(ByVal path As Object)
        If Existfile(path) = "Да" Then File.Delete(FilePath(path))
    End Sub

    Public Sub Copy(ByVal source As Object, ByVal target As Object)
        File.Copy(FilePath(source), FilePath(target), True)
    End Sub

    Public Function Getfilesize(ByVal path As Object) As String
        If Existfile(path) = "Нет" Then Return "0"
        Return CStr(New FileInfo(FilePath(path)).Length)
    End Function

    Public Function Getfilename(ByVal path As Object) As String
        Return IO.Path.GetFileName(FilePath(path))
    End Function

    Public Function Getfilenamewithoutextension(ByVal path As Object) As String
        Return IO.Path.GetFileNameWithoutExtension(FilePath(path))
    End Function

    ''' <summary>Each file of that name under the folder, each followed by "; ".</summary>
    Public Function Findfile(ByVal folder As Object, ByVal name As Object) As String
        If AsText(name) = "" OrElse Not Directory.Exists(FilePath(folder)) Then Return ""
        Dim found As New StringBuilder()
        For Each path As String In Directory.GetFiles(FilePath(folder), AsText(name), SearchOption.AllDirectories)
            found.Append(path & "; ")
        Next
        Return found.ToString()
    End Function

    Public Function Openfile(ByVal path As Object, ByVal encoding As Object) As String
        If Existfile(path) = "Нет" Then Return ""
        Return File.ReadAllText(FilePath(path), Enc(encoding))
    End Function

    Public Sub Saveinfile(ByVal path As Object, ByVal text As Object, ByVal encoding As Object)
        File.WriteAllText(FilePath(path), AsText(text), Enc(encoding))
    End Sub

    Public Sub Appendtext(ByVal path As Object, ByVal text As Object, ByVal encoding As Object)
        File.AppendAllText(FilePath(path), AsText(text), Enc(encoding))
    End Sub
#End Region

#Region "_Система, _Дата, _Прерывания"
    ''' <summary>
    ''' Runs a program and returns what it printed, decoded. A program text of several lines
    ''' starts its first line and writes the others to its standard input.
    ''' </summary>
    Public Function Runwithresult(ByVal program As Object, ByVal arguments As Object, ByVal encoding As Object) As String
        Dim input As String() = Lines(program)
        Dim start As New ProcessStartInfo(input(0), CommandLine(arguments)) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True,
            .RedirectStandardError = True, .StandardOutputEncoding = Enc(encoding), .StandardErrorEncoding = Enc(encoding)}
        Using running As Process = Process.Start(start)
            Dim errors = running.StandardError.ReadToEndAsync()
            For i As Integer = 1 To input.Length - 1
                running.StandardInput.WriteLine(input(i))
            Next
            running.StandardInput.Close()
            Dim printed As String = running.StandardOutput.ReadToEnd() & errors.Result
            running.WaitForExit()
            Return printed
        End Using
    End Function

    ''' <summary>
    ''' The arguments as the handlers write them, for Windows, where a backslash is a plain character
    ''' ("\"" aside). Mono reads an argument line by the shell's rules instead, so there each argument
    ''' is quoted again for those.
    ''' </summary>
    Private Shared Function CommandLine(ByVal arguments As Object) As String
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return AsText(arguments)
        Dim parts As New List(Of String), part As New StringBuilder(), quoted As Boolean = False, started As Boolean = False
        Dim line As String = AsText(arguments)
        For i As Integer = 0 To line.Length - 1
            If line(i) = "\"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                part.Append(""""c)
                i += 1
                started = True
            ElseIf line(i) = """"c Then
                quoted = Not quoted
                started = True
            ElseIf Char.IsWhiteSpace(line(i)) AndAlso Not quoted Then
                If started Then parts.Add(part.ToString())
                part.Clear()
                started = False
            Else
                part.Append(line(i))
                started = True
            End If
        Next
        If started Then parts.Add(part.ToString())
        Return String.Join(" ", parts.Select(Function(p) """" & p.Replace("\", "\\").Replace("""", "\""").Replace("$", "\$").Replace("`", "\`") & """"))
    End Function

    ''' <summary>Starts a program and returns at once.</summary>
    Public Sub Run(ByVal program As Object, ByVal arguments As Object)
        Process.Start(New ProcessStartInfo(AsText(program), CommandLine(arguments)) With {.UseShellExecute = False})
    End Sub

    Public Sub Restart()
        Run("shutdown.exe", "/r /t 0")
    End Sub

    Public WriteOnly Property Clipboardtext As Object
        Set(ByVal value As Object)
            If AsText(value) = "" Then Clipboard.Clear() Else Clipboard.SetText(AsText(value))
        End Set
    End Property

    Public ReadOnly Property Now As Object
        Get
            Return DateTime.Now.ToString()
        End Get
    End Property

    Public ReadOnly Property Today As Object
        Get
            Return DateTime.Today.ToShortDateString()
        End Get
    End Property

    ''' <summary>Errors are skipped by the handler's own On Error Resume Next; this only says so.</summary>
    Public Property Ignoreerrors As Object = True
#End Region

#Region "_Реестр"
    Public Function Existsubkey(ByVal key As Object) As String
        Using found As Microsoft.Win32.RegistryKey = RegistryKeyOf(AsText(key), False)
            Return Da(found IsNot Nothing)
        End Using
    End Function

    ''' <summary>The value at "key\\name" ("\\" parts the key from the value name); Nothing if there is none.</summary>
    Private Shared Function RegistryValue(ByVal path As Object) As Object
        Dim parts As String() = AsText(path).Split(New String() {"\\"}, StringSplitOptions.None)
        Using found As Microsoft.Win32.RegistryKey = RegistryKeyOf(parts(0), False)
            Return If(found Is Nothing, Nothing, found.GetValue(parts(1)))
        End Using
    End Function

    Public Function Existkey(ByVal path As Object) As String
        Return Da(RegistryValue(path) IsNot Nothing)
    End Function

    Public Function Key(ByVal path As Object) As String
        Return CStr(If(RegistryValue(path), ""))
    End Function

    ''' <summary>Writes the value; the kind "число" is a DWORD, any other a string.</summary>
    Public Sub Createkey(ByVal path As Object, ByVal value As Object, ByVal kind As Object)
        Dim parts As String() = AsText(path).Split(New String() {"\\"}, StringSplitOptions.None)
        Using written As Microsoft.Win32.RegistryKey = RegistryKeyOf(parts(0), True)
            If AsText(kind) = "число" Then
                written.SetValue(parts(1), AsNumber(value), Microsoft.Win32.RegistryValueKind.DWord)
            Else
                written.SetValue(parts(1), AsText(value))
            End If
        End Using
    End Sub
#End Region

#Region "_Показать сообщение and the file dialogs"
    ''' <summary>The answer to the message or dialog shown in the running event; a new event forgets it.</summary>
    Private Property answer As DialogResult
        Get
            Return If(answeredIn = PropertysSobyt.Begun, answered, DialogResult.None)
        End Get
        Set(ByVal value As DialogResult)
            answered = value
            answeredIn = PropertysSobyt.Begun
        End Set
    End Property
    Private answered As DialogResult = DialogResult.None, answeredIn As Integer

    ''' <summary>Buttons "ок", "ок отмена", "да нет", "да нет отмена"; icons by their Russian names.</summary>
    Public Sub Showmessage(ByVal text As Object, ByVal buttons As Object, ByVal icon As Object, ByVal title As Object)
        Dim kind As MessageBoxButtons = MessageBoxButtons.OK
        Select Case LCase(AsText(buttons))
            Case "ок отмена" : kind = MessageBoxButtons.OKCancel
            Case "да нет" : kind = MessageBoxButtons.YesNo
            Case "да нет отмена" : kind = MessageBoxButtons.YesNoCancel
        End Select
        Dim picture As MessageBoxIcon = MessageBoxIcon.None
        Select Case LCase(AsText(icon))
            Case "ошибка" : picture = MessageBoxIcon.Error
            Case "вопросительное" : picture = MessageBoxIcon.Question
            Case "внимание" : picture = MessageBoxIcon.Warning
            Case "информационное" : picture = MessageBoxIcon.Information
        End Select
        answer = MessageBox.Show(AsText(text), AsText(title), kind, picture)
    End Sub

    Public ReadOnly Property Wasok As Object
        Get
            Return Da(answer = DialogResult.OK)
        End Get
    End Property

    Public ReadOnly Property Wasyes As Object
        Get
            Return Da(answer = DialogResult.Yes)
        End Get
    End Property

    ''' <summary>The last message's or dialog's answer was Cancel (a dialog: anything but OK).</summary>
    Public ReadOnly Property Wascancel As Object
        Get
            If TypeOf owner Is PoleznieObj Then Return Da(answer = DialogResult.Cancel)
            Return Da(answer <> DialogResult.OK)
        End Get
    End Property

    Public WriteOnly Property Initialdirectory As Object
        Set(ByVal value As Object)
            owner.Dialog.InitialDirectory = FilePath(value)
        End Set
    End Property

    Public WriteOnly Property Filter As Object
        Set(ByVal value As Object)
            owner.Dialog.Filter = AsText(value)
        End Set
    End Property

    Public WriteOnly Property Title As Object
        Set(ByVal value As Object)
            owner.Dialog.Title = AsText(value)
        End Set
    End Property

    Public Property Filename As Object
        Get
            Return owner.Dialog.FileName
        End Get
        Set(ByVal value As Object)
            owner.Dialog.FileName = AsText(value)
        End Set
    End Property

    Public Sub Showdialog()
        answer = owner.Dialog.ShowDialog()
    End Sub
#End Region

#Region "Lists"
    ''' <summary>The list's lines, one item each, each ending its line as the appended entries do.</summary>
    Public Property Items As Object
        Get
            Return String.Concat(CType(owner, ListBox).Items.Cast(Of Object).Select(Function(item) CStr(item) & vbCrLf))
        End Get
        Set(ByVal value As Object)
            owner.Items.Clear()
            For Each item As String In Lines(value)
                If item <> "" Then owner.Items.Add(item)
            Next
        End Set
    End Property

    Public ReadOnly Property Selecteditem As Object
        Get
            Return CStr(If(owner.SelectedItem, ""))
        End Get
    End Property

    Public Sub Itemsremove(ByVal item As Object)
        owner.Items.Remove(AsText(item))
    End Sub

    Public Sub Clear()
        owner.Items.Clear()
    End Sub
#End Region

#Region "Tables"
    ''' <summary>True while a load fills the table, so that RowsAdded inserts nothing then.</summary>
    Public isSelecExecute As Boolean

    Private ReadOnly Property Grid As DataGridView
        Get
            Return CType(owner, DataGridView)
        End Get
    End Property

    Private Function Cell(ByVal row As Object, ByVal column As Object) As DataGridViewCell
        If AsNumber(row) < 0 OrElse AsNumber(row) >= Grid.Rows.Count OrElse AsNumber(column) < 0 OrElse AsNumber(column) >= Grid.Columns.Count Then Return Nothing
        Return Grid.Rows(AsNumber(row)).Cells(AsNumber(column))
    End Function

    Public Property Itemvalue(ByVal row As Object, ByVal column As Object) As Object
        Get
            Dim found As DataGridViewCell = Cell(row, column)
            If found Is Nothing Then Return ""
            Return CStr(If(found.Value, ""))
        End Get
        Set(ByVal value As Object)
            Dim found As DataGridViewCell = Cell(row, column)
            If found IsNot Nothing Then found.Value = AsText(value)
        End Set
    End Property

    ''' <summary>The rows, the new-row line included.</summary>
    Public ReadOnly Property Rowscount As Object
        Get
            Return CStr(Grid.Rows.Count)
        End Get
    End Property

    ''' <summary>The index of the last line (the new-row line): the number of filled rows.</summary>
    Public Function Getlastrow(ByVal scope As Object) As String
        Return CStr(Grid.Rows.Count - If(Grid.AllowUserToAddRows, 1, 0))
    End Function

    Public Function Getnextrow(ByVal row As Object, ByVal scope As Object) As String
        Return CStr(AsNumber(row) + 1)
    End Function

    ''' <summary>The cells given as "c" or "0,1,2" of the row: "Да" when all are selected.</summary>
    Public Property Itemselected(ByVal row As Object, ByVal columns As Object) As Object
        Get
            For Each column As String In AsText(columns).Split(","c)
                Dim found As DataGridViewCell = Cell(row, column)
                If found Is Nothing OrElse Not found.Selected Then Return "Нет"
            Next
            Return "Да"
        End Get
        Set(ByVal value As Object)
            For Each column As String In AsText(columns).Split(","c)
                Dim found As DataGridViewCell = Cell(row, column)
                If found IsNot Nothing Then found.Selected = returnBoolean(Unwrapped(value))
            Next
        End Set
    End Property

    Private Function SelectedInOrder() As List(Of DataGridViewCell)
        Return Grid.SelectedCells.Cast(Of DataGridViewCell).OrderBy(Function(c) c.RowIndex).ThenBy(Function(c) c.ColumnIndex).ToList()
    End Function

    ''' <summary>
    ''' The selected cells' values joined by ","; set, the list is spread over them, its last value
    ''' on the last cell.
    ''' </summary>
    Public Property Selecteditemsvalue As Object
        Get
            Return String.Join(",", SelectedInOrder().Select(Function(c) CStr(If(c.Value, ""))))
        End Get
        Set(ByVal value As Object)
            Dim values As String() = AsText(value).Split(","c)
            Dim cells As List(Of DataGridViewCell) = SelectedInOrder()
            Dim skipped As Integer = Math.Max(0, cells.Count - values.Length)
            For i As Integer = 0 To Math.Min(values.Length, cells.Count) - 1
                cells(skipped + i).Value = values(i)
            Next
        End Set
    End Property

    ''' <summary>The selected row; set, that row alone is selected.</summary>
    Public Property Selectedrows As Object
        Get
            Dim cells As List(Of DataGridViewCell) = SelectedInOrder()
            If cells.Count > 0 Then Return CStr(cells(0).RowIndex)
            If Grid.CurrentCell IsNot Nothing Then Return CStr(Grid.CurrentCell.RowIndex)
            Return "0"
        End Get
        Set(ByVal value As Object)
            If AsNumber(value) >= Grid.Rows.Count Then Return
            Grid.ClearSelection()
            Grid.Rows(AsNumber(value)).Selected = True
        End Set
    End Property

    Public WriteOnly Property Selectionmode As Object
        Set(ByVal value As Object)
            If AsText(value) = "строки" Then Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect Else Grid.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        End Set
    End Property

    Public WriteOnly Property Columnswidth(ByVal column As Object) As Object
        Set(ByVal value As Object)
            Grid.Columns(AsNumber(column)).Width = AsNumber(value)
        End Set
    End Property

    Private Shared Function Texts(ByVal values As Object()) As Object()
        Return values.Select(Function(v) CObj(AsText(v))).ToArray()
    End Function

    Public Sub Rowsadd(ByVal ParamArray values As Object())
        Grid.Rows.Add(Texts(values))
    End Sub

    ''' <summary>Inserts the row at the index and selects it alone.</summary>
    Public Sub Rowsinsert(ByVal row As Object, ByVal ParamArray values As Object())
        Dim at As Integer = Math.Min(Math.Max(0, AsNumber(row)), CInt(Getlastrow("")))
        Grid.Rows.Insert(at, Texts(values))
        Grid.ClearSelection()
        Grid.Rows(at).Selected = True
    End Sub

    ''' <summary>Removes the row; the row that takes its place becomes the current one.</summary>
    Public Sub Rowsremove(ByVal row As Object)
        If AsNumber(row) < 0 OrElse AsNumber(row) >= CInt(Getlastrow("")) Then Return
        Dim column As Integer = If(Grid.CurrentCell Is Nothing, 0, Grid.CurrentCell.ColumnIndex)
        Grid.CurrentCell = Nothing
        Grid.Rows.RemoveAt(AsNumber(row))
        Grid.CurrentCell = Grid.Rows(Math.Min(AsNumber(row), Grid.Rows.Count - 1)).Cells(column)
    End Sub

    Public Sub Cleartable()
        Grid.Rows.Clear()
    End Sub

    ''' <summary>Selects the first cell from (row, column) on that holds the text.</summary>
    Public Sub Searchwithselect(ByVal text As Object, ByVal ignoreCase As Object, ByVal selectIt As Object, ByVal row As Object, ByVal column As Object)
        Dim compare As CompareMethod = If(returnBoolean(ignoreCase), CompareMethod.Text, CompareMethod.Binary)
        For r As Integer = Math.Max(0, AsNumber(row)) To Grid.Rows.Count - 1
            For c As Integer = If(r = AsNumber(row), Math.Max(0, AsNumber(column)), 0) To Grid.Columns.Count - 1
                If InStr(CStr(If(Grid.Rows(r).Cells(c).Value, "")), AsText(text), compare) > 0 Then
                    If returnBoolean(selectIt) Then
                        Grid.ClearSelection()
                        Grid.CurrentCell = Grid.Rows(r).Cells(c)
                        Grid.Rows(r).Cells(c).Selected = True
                    End If
                    Return
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The run-time's table file, the same plain text for every extension the dialogs offer: a
    ''' line a row, its cells parted by tabs.
    ''' </summary>
    Public Sub Savetable(ByVal path As Object)
        Dim rows As New List(Of String)
        For r As Integer = 0 To CInt(Getlastrow("")) - 1
            Dim row As Integer = r
            rows.Add(String.Join(vbTab, Enumerable.Range(0, Grid.Columns.Count).Select(Function(c) CStr(Itemvalue(row, c)))))
        Next
        File.WriteAllLines(FilePath(path), rows, Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Loads a table file; a missing file, or one that is no table file (a line of another number
    ''' of cells), leaves the table as it is.
    ''' </summary>
    Public Sub Opentable(ByVal path As Object)
        If Existfile(path) = "Нет" Then Return
        Dim rows As Object()() = File.ReadAllLines(FilePath(path), Encoding.UTF8).Select(Function(l) CType(l.Split(vbTab(0)), Object())).ToArray()
        If rows.Any(Function(row) row.Length <> Grid.Columns.Count) Then Return
        Fill(rows)
    End Sub

    Private Sub Fill(ByVal rows As IEnumerable(Of Object()))
        isSelecExecute = True
        Try
            Grid.Rows.Clear()
            For Each row As Object() In rows
                Grid.Rows.Add(Texts(row))
            Next
        Finally
            isSelecExecute = False
        End Try
    End Sub
#End Region

#Region "Access databases"
    ''' <summary>
    ''' The open database, through the connection class the program's settings name (AccessConnection,
    ''' AccessConnectionString with {0} for the file: the OleDb connection to the Access engine).
    ''' </summary>
    Private Shared Function Database(ByVal file As Object) As IDbConnection
        Dim settings As Specialized.NameValueCollection = Configuration.ConfigurationManager.AppSettings
        Dim connection As IDbConnection = CType(Activator.CreateInstance(Type.GetType(settings("AccessConnection"), True), String.Format(settings("AccessConnectionString"), FilePath(file))), IDbConnection)
        connection.Open()
        Return connection
    End Function

    ''' <summary>The rows a query of the database selects; the values given fill its "?" parameters in turn.</summary>
    Private Shared Function Selected(ByVal file As Object, ByVal sql As String, ByVal ParamArray values As Object()) As List(Of Object())
        Dim rows As New List(Of Object())
        Using connection As IDbConnection = Database(file), command As IDbCommand = connection.CreateCommand()
            command.CommandText = sql
            Bind(command, values)
            Using reader As IDataReader = command.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>Loads a table of the database; one that can't be read leaves this table as it is.</summary>
    Public Sub OpenAccess(ByVal file As Object, ByVal table As Object)
        Dim rows As List(Of Object())
        Try
            rows = Selected(file, "SELECT * FROM " & AsText(table))
        Catch ex As Exception
            Return
        End Try
        Fill(rows)
    End Sub

    ''' <summary>Fills this table with what the query selects (kind "access"); the values given fill its "?" parameters.</summary>
    Public Sub SQLqueryselect(ByVal kind As Object, ByVal file As Object, ByVal sql As Object, ByVal ParamArray values As Object())
        Fill(Selected(file, AsText(sql), values))
    End Sub

    ''' <summary>Runs a statement (kind "access"); the values given fill its "?" parameters in turn.</summary>
    Public Sub SQLqueryinto(ByVal kind As Object, ByVal file As Object, ByVal sql As Object, ByVal ParamArray values As Object())
        Using connection As IDbConnection = Database(file), command As IDbCommand = connection.CreateCommand()
            command.CommandText = AsText(sql)
            Bind(command, values)
            command.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Bind(ByVal command As IDbCommand, ByVal values As Object())
        For Each value As Object In values
            Dim parameter As IDbDataParameter = command.CreateParameter()
            parameter.Value = Unwrapped(value)
            command.Parameters.Add(parameter)
        Next
    End Sub
#End Region

End Class
