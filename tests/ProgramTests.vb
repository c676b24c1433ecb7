''' <summary>
''' Checks the shared Program0Program0 window in its two uses: the About text that types itself out
''' on a timer, and the keys panel. It also checks links raised in a child process and key presses
''' reaching text boxes. Each test opens the window through a menu click and closes it again, so the
''' next test starts with it hidden.
''' </summary>
Public Class ProgramTests
    Public Sub New()
        BringUp()
    End Sub

    <Fact>
    Public Sub TheAboutTextTypesItselfToTheSignatureAndTheLink()
        Click("Окно1.Меню1 Помощь О_програме")
        Dim label As Label = Obj("Program.Надпись1"), timer As Timer = Obj("Program.Секундомер1")
        Assert.True(CodeAlg.Program0Program0.Visible And timer.Enabled)
        Assert.False(CType(Obj("Program.Ссылка1"), Control).Visible)
        ' Messages are pumped for up to 60 seconds until Секундомер1 stops, because the text
        ' appears only while its ticks are handled.
        Dim until As Date = Date.Now.AddSeconds(60)
        While timer.Enabled AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Assert.StartsWith("Keyroll - менеджер твиков реестра Windows.", label.Text)
        ' The finished text ends with a line holding today's short date, two line breaks and a
        ' single dot. Ссылка1 is visible only from then on.
        Assert.EndsWith("- " & Date.Today.ToShortDateString() & ", TordaTro." & vbCrLf & vbCrLf & ".", label.Text)
        ' Split on '>' with the first part skipped leaves one item only when the text holds
        ' exactly one '>'.
        Assert.Single(CStr(Obj("Program.Текстовый документ1").Props.Text).Split(">"c).Skip(1))
        Assert.True(CType(Obj("Program.Ссылка1"), Control).Visible)
        Assert.Equal(ContentAlignment.BottomCenter, label.ImageAlign)
        Assert.Equal("Data\ico\keyroll.ico", Obj("Program.Надпись1").Props.Image)
        ' Closing the window stops the timer and clears the label, so the next opening types from
        ' empty.
        CodeAlg.Program0Program0.Close()
        Assert.False(CodeAlg.Program0Program0.Visible Or timer.Enabled)
        Assert.Equal("", label.Text)
    End Sub

    <Fact>
    Public Sub TheKeysPanelOpensAndCloses()
        Click("Окно1.Меню1 Помощь Клавиши")
        Assert.True(CodeAlg.Program0Program0.Visible And CType(Obj("Program.Панель 1"), Control).Visible)
        ' The window is fully opaque while the panel is shown and 0.85 after КнопкаВыкл, checked
        ' to two decimals.
        Assert.Equal(1.0, CodeAlg.Program0Program0.Opacity)
        Assert.Contains("Enter", CType(Obj("Program.НадписьКлава"), Control).Text)
        ' Both labels are clicked through the X display. Sizable is set between the clicks, so
        ' FixedToolWindow after the second click proves that this click set it again.
        MouseClick(Obj("Program.НадписьКлава2"), CType(Obj("Program.НадписьКлава2"), Control).ClientRectangle)
        Assert.Equal(FormBorderStyle.FixedToolWindow, CodeAlg.Program0Program0.FormBorderStyle)
        CodeAlg.Program0Program0.FormBorderStyle = FormBorderStyle.Sizable
        MouseClick(Obj("Program.НадписьКлава"), CType(Obj("Program.НадписьКлава"), Control).ClientRectangle)
        Assert.Equal(FormBorderStyle.FixedToolWindow, CodeAlg.Program0Program0.FormBorderStyle)
        Click("Program.КнопкаВыкл")
        Assert.False(CodeAlg.Program0Program0.Visible Or CType(Obj("Program.Панель 1"), Control).Visible)
        Assert.Equal(0.85, CodeAlg.Program0Program0.Opacity, 2)
    End Sub

    <Fact>
    Public Sub LinksOpenThroughExplorer()
        ' The links are raised in a child process, and the printed explorer.exe command lines are
        ' checked. Ссылка1 is raised with no text and prints its own fixed address, while each "="
        ' argument becomes the link that is printed.
        Dim printed As String = RunChild("Program0Ссылка10.OnLinkClicked Program0Текстовый_документ10.OnLinkClicked=http://a.example/1 Окно10Текстовый_документReg0.OnLinkClicked=http://a.example/2")
        Assert.Contains("explorer.exe http://www.vendor.example/index/keyroll_3/0-36", printed)
        Assert.Contains("explorer.exe http://a.example/1", printed)
        Assert.Contains("explorer.exe http://a.example/2", printed)
    End Sub

    <Fact>
    Public Sub TypedKeysReachTheTextBoxes()
        ' An ordinary key press in each box must stay unhandled. ТекстКомент is made read-only
        ' only around the second press, which must come back handled.
        For Each box As String In {"Окно1.ТекстПуть", "Окно1.ТекстЗапросов", "Окно1.ТекстКомент", "Окно1.ТекстДаные", "Окно2.ТекстИмя"}
            Dim typed As New KeyPressEventArgs("a"c)
            Raise(Obj(box), "OnKeyPress", typed)
            Assert.False(typed.Handled, box)
        Next
        CType(Obj("Окно1.ТекстКомент"), TextBox).ReadOnly = True
        Dim dropped As New KeyPressEventArgs("a"c)
        Raise(Obj("Окно1.ТекстКомент"), "OnKeyPress", dropped)
        CType(Obj("Окно1.ТекстКомент"), TextBox).ReadOnly = False
        Assert.True(dropped.Handled)
    End Sub
End Class
