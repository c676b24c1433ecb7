''' <summary>
''' Starts the application as a first run would and checks what it shows: the main window opens on
''' the zashhita_sistemy table of three rows with its menu, toolbar and tabs, the recent.ini written
''' beforehand is deleted, and the other forms stay hidden.
''' </summary>
Public Class StartTests
    Public Sub New()
        BringUp()
    End Sub

    <Fact>
    Public Sub StartOpensTheMainWindowWithTheProtectionTable()
        ' The file is written in code page 866 and names an rtf file that does not exist, yet
        ' zashhita_sistemy.rtf is what gets shown.
        IO.File.WriteAllText(DataPath("recent.ini"), "Data\rtf\missing.rtf; ; Нет; Data\ico\moj.png", Text.Encoding.GetEncoding(866))
        Start.RaiseCreated()
        Assert.True(CodeAlg.Окно10Окно10.Visible)
        Assert.Equal("Таблица - zashhita_sistemy.rtf", Obj("Окно1.Окно1").Props.Text)
        Assert.Equal("Защита системы", Obj("Окно1.НадписьТаблицы").Props.Text)
        Assert.Equal("3", Obj("Окно1.Таблица1").Props.Getlastrow("вся таблица"))
        Assert.Equal(3, CodeAlg.Окно10Меню10.Items.Count)
        Assert.Equal(22, CodeAlg.Окно10Панель_инструментов10.Items.Count)
        Assert.Equal(3, CodeAlg.Окно10Закладки0.TabPages.Count)
        Assert.True(CodeAlg.Окно10КнопкаТест0.Parent Is CodeAlg.Окно10Двойная_панель10.Panel1)
        Assert.False(IO.File.Exists(DataPath("recent.ini")))
        For Each other As String In {"Окно2.Окно2", "Окно3.Окно3", "Progress.Progress", "Program.Program", "_Полезные объекты._Полезные объекты"}
            Assert.False(CType(Obj(other), Form).Visible, other)
        Next
    End Sub
End Class
