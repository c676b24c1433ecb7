' Brings the program's objects up once, as Sub Main does, and answers its message boxes and
' dialogs for the tests.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness
    Private started As Boolean

    ''' <summary>Builds the windows and raises Created, once; the main window is shown.</summary>
    Public Sub BringUp()
        If started Then Return
        started = True
        IO.File.Delete(DataPath("recent.ini"))
        Databases.Make(DataPath())
        Start.Build()
        Start.RaiseCreated()
    End Sub

    ''' <summary>The object of that unique name, as the handlers find it.</summary>
    Public Function Obj(ByVal name As String) As Object
        Return RunProj.GetObjFromUniqName(name)
    End Function

    Public Function DataPath(ByVal ParamArray parts As String()) As String
        Return IO.Path.Combine({AppDomain.CurrentDomain.BaseDirectory, "Data"}.Concat(parts).ToArray())
    End Function

    ''' <summary>Runs the program in a process of its own (module Child); returns what it and the programs it started printed.</summary>
    Public Function RunChild(ByVal clicks As String, Optional ByRef exitCode As Integer = 0) As String
        Dim child As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tests.exe")
        Using running As Process = Process.Start(New ProcessStartInfo("mono", """" & child & """ " & clicks) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.GetEncoding(866)})
            Dim printed As String = running.StandardOutput.ReadToEnd()
            running.WaitForExit()
            exitCode = running.ExitCode
            Return printed
        End Using
    End Function

    ''' <summary>Clicks the button or menu item of that unique name, answering the windows it opens in turn.</summary>
    Public Sub Click(ByVal name As String, ByVal ParamArray answers As DialogResult())
        Dim target As Object = Obj(name)
        Answer(Sub() target.PerformClick(), answers)
    End Sub

    ''' <summary>What reg prints for the arguments: the tests read and write the registry through reg, as the program does.</summary>
    Public Function Reg(ByVal arguments As String) As String
        Return Obj("_Полезные объекты._Система").Props.Runwithresult("reg", arguments, "cp866")
    End Function

    ''' <summary>Runs the action, answering each modal window it opens with the next answer in turn; one past the answers is cancelled and fails the test.</summary>
    Public Sub Answer(ByVal action As Action, ByVal ParamArray answers As DialogResult())
        Dim pending As New Queue(Of DialogResult)(answers)
        Dim answered As New List(Of Form)
        Dim ticker As New Timer() With {.Interval = 50}
        AddHandler ticker.Tick, Sub()
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If open.Modal AndAlso Not answered.Contains(open) Then
                                            answered.Add(open)
                                            Press(open, If(pending.Count > 0, pending.Dequeue(), DialogResult.Cancel))
                                        End If
                                    Next
                                End Sub
        ticker.Start()
        Try
            action()
        Finally
            ticker.Dispose()
        End Try
        Assert.Equal(answers.Length, answered.Count)
    End Sub

    ''' <summary>Presses the window's button for the answer, or its accept button for OK.</summary>
    Private Sub Press(ByVal window As Form, ByVal result As DialogResult)
        Dim buttons = Descendants(window).OfType(Of Button)()
        Dim wanted As Button = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = result.ToString()), buttons.FirstOrDefault(Function(b) b.DialogResult = result))
        If wanted Is Nothing AndAlso result = DialogResult.OK Then wanted = TryCast(window.AcceptButton, Button)
        If wanted IsNot Nothing Then wanted.PerformClick() Else window.DialogResult = result
    End Sub

    Private Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function
End Module

Public Module Events
    ''' <summary>Raises a control's event as WinForms does, through its protected On... method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Clicks the middle of the control's area with the mouse of the X display (xdotool), as a user
    ''' does, its window raised first, and lets the program handle the click.
    ''' </summary>
    Public Sub MouseClick(ByVal target As Control, ByVal area As Rectangle, Optional ByVal clicks As Integer = 1)
        If target.FindForm() IsNot Nothing Then target.FindForm().BringToFront()
        Application.DoEvents()
        Dim at As Point = target.PointToScreen(New Point(area.X + area.Width \ 2, area.Y + area.Height \ 2))
        Xdotool("mousemove " & at.X & " " & at.Y & " click --repeat " & clicks & " --delay 80 1")
    End Sub

    ''' <summary>
    ''' Types the text into the table's new edit with the keyboard of the X display, then hands the key
    ''' to the edit as the program's message loop hands it on (Application.DoEvents does not).
    ''' </summary>
    Public Sub KeyIn(ByVal grid As DataGridView, ByVal text As String, ByVal key As Keys)
        Xdotool("type " & text)
        grid.EditingControl.PreProcessMessage(Message.Create(grid.EditingControl.Handle, &H100, New IntPtr(key), IntPtr.Zero))
        Application.DoEvents()
    End Sub

    ''' <summary>Runs xdotool and lets the program handle what it did.</summary>
    Private Sub Xdotool(ByVal command As String)
        Process.Start("xdotool", command).WaitForExit()
        Dim until As Date = Date.Now.AddMilliseconds(500)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Types the value into the cell and ends the edit as a move to the next cell ends it.</summary>
    Public Sub TypeInto(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As Integer, ByVal value As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Assert.True(grid.BeginEdit(True))
        grid.EditingControl.Text = value
        grid.CurrentCell = grid.Rows(row).Cells(column + 1)
        Application.DoEvents()
    End Sub
End Module

''' <summary>Tests on an empty Таблица1 whose rows name the scratch key HKEY_CURRENT_USER\Software\KeyrollTest.</summary>
Public MustInherit Class ScratchTable
    Protected Const Key As String = "HKEY_CURRENT_USER\Software\KeyrollTest"
    Protected ReadOnly grid As DataGridView

    Protected Sub New()
        BringUp()
        CodeAlg.Окно10Закладки0.SelectedTab = CodeAlg.Окно10Закладки_Список0
        grid = Obj("Окно1.Таблица1")
        Reg("delete " & Key & " /f")
        Obj("Окно1.Таблица1").Props.Cleartable()
    End Sub

    ''' <summary>Adds the rows given (key, name, type, value); the first one is current.</summary>
    Protected Sub Rows(ParamArray rows As String()())
        For Each row As String() In rows
            Obj("Окно1.Таблица1").Props.Rowsadd({CStr(grid.Rows.Count), "Проверка"}.Concat(row).ToArray())
        Next
        grid.CurrentCell = grid.Rows(0).Cells(1)
    End Sub
End Class
