''' <summary>
''' Drives the registry tools of Окно1 against rows placed in Таблица1. A row is written as a .reg
''' tweak file and .reg files are imported back as rows. A key is exported, a hive is saved and
''' restored, and the whole table is exported under the Progress window, which can be stopped. Each
''' file-making action runs inside NewFiles, so its output is read and then removed from the Data
''' folder.
''' </summary>
Public Class TweakTests
    Inherits ScratchTable

    ''' <summary>Runs the action and returns the files it left in the folder of Data, deleting them.</summary>
    Private Function NewFiles(ByVal folder As String, ByVal action As Action) As String()
        Dim before As String() = IO.Directory.GetFiles(DataPath(folder))
        action()
        Dim made As String() = IO.Directory.GetFiles(DataPath(folder)).Except(before).ToArray()
        Dim texts As String() = made.Select(Function(f) IO.File.ReadAllText(f)).ToArray()
        Array.ForEach(made, AddressOf IO.File.Delete)
        Return texts
    End Function

    <Fact>
    Public Sub ARowBecomesATweakFileAndImportsBack()
        ' The three rows are a named string, a string with an empty name, and a DWORD whose value
        ' abc is not a number.
        Rows({Key, "Имя", "SZ", "значение"}, {Key, "", "SZ", "по умолчанию"}, {Key, "Число", "DWORD", "abc"})
        ' At the start size, also after a narrower one while the window was hidden, the toolbar's items
        ' past the window's edge are reached through its overflow.
        CodeAlg.Окно10Окно10.Size = New Size(200, 680)
        Application.DoEvents()
        CodeAlg.Окно10Окно10.Hide()
        CodeAlg.Окно10Окно10.Size = New Size(1000, 680)
        CodeAlg.Окно10Окно10.Show()
        Dim strip As ToolStrip = CodeAlg.Окно10Панель_инструментов10, overflow As ToolStripDropDown = strip.OverflowButton.DropDown
        MouseClick(strip, strip.OverflowButton.Bounds)
        Assert.True(overflow.Visible)
        ' Each item must lie inside the strip if its placement is Main, or else inside the
        ' overflow drop-down; the item's text names any failure.
        Assert.All(strip.Items.Cast(Of ToolStripItem), Sub(item) Assert.True(If(item.Placement = ToolStripItemPlacement.Main, strip, overflow).ClientRectangle.Contains(item.Bounds), item.Text))
        ' The list is one column of items as wide as it, each on a line of its own.
        Dim listed As ToolStripItem() = strip.Items.Cast(Of ToolStripItem).Where(Function(item) item.Placement = ToolStripItemPlacement.Overflow).ToArray()
        Assert.Single(listed.Select(Function(item) item.Bounds.X & " " & item.Bounds.Width).Distinct())
        Assert.Equal(listed.Length, listed.Select(Function(item) item.Bounds.Y).Distinct().Count())
        Dim tweak As ToolStripItem = Obj("Окно1.ИнструментТвик")
        Dim files As String() = NewFiles("tvik", Sub() Answer(Sub() MouseClick(overflow, tweak.Bounds), DialogResult.OK))
        ' A tweak file is the header line, a blank line, the key in brackets and one
        ' "name"="value" line; an empty name is written as @.
        Assert.Equal("Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf & "[" & Key & "]" & vbCrLf & """Имя""=""значение""", Assert.Single(files))
        grid.CurrentCell = grid.Rows(1).Cells(1)
        Assert.EndsWith("[" & Key & "]" & vbCrLf & "@=""по умолчанию""", Assert.Single(NewFiles("tvik", Sub() Click("Окно1.ИнструментТвик", DialogResult.OK))))
        grid.CurrentCell = grid.Rows(2).Cells(1)
        ' The DWORD row with abc is answered with two OKs and yields no file, and the keyroll
        ' query still fails.
        Assert.Empty(NewFiles("tvik", Sub() Click("Окно1.ИнструментТвик", DialogResult.OK, DialogResult.OK)))
        Assert.StartsWith("Ошибка", Reg("query HKEY_CURRENT_USER\keyroll"))

        ' Four UTF-16 files: a string, a default dword, a binary value, and a deletion line under
        ' a key header written as [-key].
        Dim lines = {"""Имя""=""значение""", "@=dword:0000000c", """Двоичный""=hex:0a,ff", """Удален""=-"}
        For i As Integer = 0 To lines.Length - 1
            Dim file As String = DataPath("tvik", "import_" & i & ".reg")
            IO.File.WriteAllText(file, "Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf & If(i = 3, "[-", "[") & Key & "]" & vbCrLf & lines(i) & vbCrLf, Text.Encoding.Unicode)
            CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = file
            Click("Окно1.ИнструментовИмпортТвик", DialogResult.OK)
            IO.File.Delete(file)
        Next
        ' The imports are appended as rows 3 to 6, numbered 4 to 7, with column 1 holding the file
        ' name without .reg. The type dword stays lower case, hex:0a,ff becomes BINARY 0AFF, and
        ' the deletion becomes an SZ row with no value.
        Dim added = Enumerable.Range(3, 4).Select(Function(r) String.Join("|", Enumerable.Range(0, 6).Select(Function(c) grid.Rows(r).Cells(c).Value))).ToArray()
        Assert.Equal({"4|import_0|" & Key & "|Имя|SZ|значение", "5|import_1|" & Key & "||dword|0000000c", "6|import_2|" & Key & "|Двоичный|BINARY|0AFF", "7|import_3|" & Key & "|Удален|SZ|"}, added)
        Assert.True(grid.Rows(5).Cells(3).Selected)
        Assert.False(IO.File.Exists(DataPath("value.reg")))
        Assert.StartsWith("Ошибка", Reg("query HKEY_CURRENT_USER\keyroll"))
    End Sub

    <Fact>
    Public Sub AKeyIsExportedAndAMissingOneReported()
        Reg("add " & Key & " /v Имя /d 1")
        Rows({Key, "Имя", "SZ", "1"}, {Key & "\Missing", "", "", ""})
        ' The existing key exports with its value; the missing subkey gives no file after two OKs,
        ' and Cancel gives none.
        Assert.Contains("[" & Key & "]" & vbCrLf & """Имя""=""1""", Assert.Single(NewFiles("export", Sub() Click("Окно1.ИнструментовРегЭкспорт", DialogResult.OK))))
        grid.CurrentCell = grid.Rows(1).Cells(1)
        Assert.Empty(NewFiles("export", Sub() Click("Окно1.ИнструментовРегЭкспорт", DialogResult.OK, DialogResult.OK)))
        Assert.Empty(NewFiles("export", Sub() Click("Окно1.ИнструментовРегЭкспорт", DialogResult.Cancel)))
    End Sub

    <Fact>
    Public Sub AHiveIsSavedAndRestored()
        ' histor.log is deleted first so that the restore entry stands at its start.
        IO.File.Delete(DataPath("histor.log"))
        Reg("add " & Key & "\Sub /v Имя /d 1")
        Rows({Key, "", "", ""}, {Key & "\Missing", "", "", ""})
        Click("Окно1.ИнструментКустСохранить", DialogResult.OK)
        ' The hive file is kust_ plus the key's last part, as kust_Missing.hiv for the key ending
        ' in \Missing shows.
        Dim hive As String = DataPath("save", "kust_KeyrollTest.hiv")
        Assert.True(IO.File.Exists(hive))
        Reg("delete " & Key & "\Sub /f")
        CType(Obj("Окно1.Окно открытия1"), runOD).Dialog.FileName = hive
        Click("Окно1.ИнструментКустВостановить", DialogResult.OK, DialogResult.OK)
        Assert.Contains("Имя    REG_SZ    1", Reg("query " & Key & "\Sub /v Имя"))
        Assert.StartsWith("Восстановление куста; " & Key & "; Файл " & hive, IO.File.ReadAllText(DataPath("histor.log")))
        IO.File.Delete(hive)

        grid.CurrentCell = grid.Rows(1).Cells(1)
        Click("Окно1.ИнструментКустСохранить", DialogResult.OK, DialogResult.OK)
        Assert.False(IO.File.Exists(DataPath("save", "kust_Missing.hiv")))
    End Sub

    <Fact>
    Public Sub TheTableIsExportedWithItsProgressAndCanBeStopped()
        Rows({Key, "Первый", "SZ", "1"}, {Key, "", "SZ", "2"}, {Key, "Третий", "DWORD", "3"})
        Dim item As ToolStripItem = Obj("Окно1.ИнструментовТаблицаЭкспорт")
        Dim text As String = Assert.Single(NewFiles("export", Sub() Click("Окно1.ИнструментовТаблицаЭкспорт", DialogResult.OK)))
        ' Each row becomes its own [key] block followed by a blank line, and the DWORD 3 is
        ' written as eight hex digits.
        Assert.Equal("Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf & "[" & Key & "]" & vbCrLf & """Первый""=""1""" & vbCrLf & vbCrLf &
                     "[" & Key & "]" & vbCrLf & "@=""2""" & vbCrLf & vbCrLf & "[" & Key & "]" & vbCrLf & """Третий""=dword:00000003" & vbCrLf & vbCrLf, text)
        Assert.Equal("3", Obj("Окно3.НадписьОстаток").Props.Text)
        Assert.False(CodeAlg.Progress0Progress0.Visible)
        Assert.True(item.Enabled)

        ' The timer polls every 10 ms and presses КнопкаСтоп once Progress is visible, so the file
        ' keeps the first row but not the third.
        Dim stopper As New Timer() With {.Interval = 10}
        AddHandler stopper.Tick, Sub()
                                     If Not CodeAlg.Progress0Progress0.Visible Then Return
                                     stopper.Stop()
                                     Click("Progress.КнопкаСтоп")
                                 End Sub
        stopper.Start()
        text = Assert.Single(NewFiles("export", Sub() Click("Окно1.ИнструментовТаблицаЭкспорт", DialogResult.OK)))
        Assert.NotEqual("3", Obj("Окно3.НадписьОстаток").Props.Text)
        Assert.Contains("Первый", text)
        Assert.DoesNotContain("Третий", text)

        CodeAlg.Progress0Progress0.Show()
        ' A Секундомер1 tick moves ПамятьСкорость into НадписьСкорость, resets it to 0 and enables
        ' СекундомерСек.
        Obj("Progress.ПамятьСкорость").Props.Value = "5"
        CType(Obj("Progress.СекундомерСек"), Timer).Enabled = False
        Raise(Obj("Progress.Секундомер1"), "OnTick", EventArgs.Empty)
        Assert.Equal({"5", "0"}, {Obj("Progress.НадписьСкорость").Props.Text, Obj("Progress.ПамятьСкорость").Props.Value})
        Assert.True(CType(Obj("Progress.СекундомерСек"), Timer).Enabled)
        ' With 125 in НадписьСтроки, 5 in НадписьОстаток and speed 5, a СекундомерСек tick shows
        ' 2; once the speed is 0, the next tick leaves it at 2.
        Obj("Окно3.НадписьСтроки").Props.Text = "125"
        Obj("Окно3.НадписьОстаток").Props.Text = "5"
        Raise(Obj("Progress.СекундомерСек"), "OnTick", EventArgs.Empty)
        Assert.Equal("2", Obj("Progress.НадписьЗначение").Props.Text)
        Raise(Obj("Progress.Секундомер1"), "OnTick", EventArgs.Empty)
        Raise(Obj("Progress.СекундомерСек"), "OnTick", EventArgs.Empty)
        Assert.Equal({"0", "2"}, {Obj("Progress.НадписьСкорость").Props.Text, Obj("Progress.НадписьЗначение").Props.Text})
        Assert.True(CType(Obj("Progress.Панель 1"), Control).Visible)
        ' Both timers are stopped and Progress is closed so that no tick reaches later tests.
        CType(Obj("Progress.Секундомер1"), Timer).Stop()
        CType(Obj("Progress.СекундомерСек"), Timer).Stop()
        CodeAlg.Progress0Progress0.Close()
    End Sub
End Class
