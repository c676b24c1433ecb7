''' <summary>
''' The start: builds the six windows from the objects of module CodeAlg, raises Created for every
''' object in the order CodeAlg declares them, and runs until the main window closes.
''' </summary>
Public Module Start

    ''' <summary>
    ''' Build must finish before RaiseCreated, so every Created handler finds all six windows
    ''' already filled and docked. Application.Run shows only the main form and returns when that
    ''' form closes.
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        Build()
        ' Build has already set isINITIALIZATED back to False at its end, so handlers that react
        ' to Created do their work instead of returning early.
        RaiseCreated()
        Application.Run(Окно10Окно10)
    End Sub

    ''' <summary>Places every object in its window; the handlers do nothing meanwhile.</summary>
    Public Sub Build()
        ' The image paths assigned below are relative, such as "Data\ico\zashhita.png". Setting
        ' the current directory to the project folder first makes any relative lookup start there
        ' rather than wherever the program was launched from.
        Environment.CurrentDirectory = Papks("папка проекта")
        ' The handlers test this flag and do nothing while it is True. Setting captions,
        ' CheckOnClick, SelectedIndex and sizes during building may raise events, and those events
        ' are then ignored. The flag must be back to False before RaiseCreated runs.
        RunProj.isINITIALIZATED = True
        BuildMain()
        BuildNewTable()
        BuildResults()
        BuildProgress()
        BuildProgram()
        _Полезные_объекты0_Полезные_объекты0.Text = "_Полезные объекты"
        RunProj.isINITIALIZATED = False
    End Sub

    ''' <summary>
    ''' Walks every public property of CodeAlg by reflection, in the order GetProperties returns
    ''' them. Properties whose value is Nothing are skipped, as are types that declare no
    ''' RaiseCreated, such as runT or runC. Only runF, runLb, runTl and runMMs among the shown
    ''' classes raise Created.
    ''' </summary>
    Public Sub RaiseCreated()
        ' Module members are shared, so GetValue takes Nothing as its target and needs no index
        ' arguments.
        For Each field As Reflection.PropertyInfo In GetType(CodeAlg).GetProperties()
            Dim created As Object = field.GetValue(Nothing, Nothing)
            ' created is typed Object, so RaiseCreated is called late bound. The GetMethod check
            ' keeps objects without that method from throwing a missing-member error.
            If created IsNot Nothing AndAlso created.GetType().GetMethod("RaiseCreated") IsNot Nothing Then created.RaiseCreated()
        Next
    End Sub

#Region "Helpers"
    ''' <summary>Docks the controls into the parent, the first one outermost.</summary>
    Private Sub Dock(ByVal parent As Control, ByVal side As DockStyle, ByVal ParamArray controls As Control())
        ' Docking works from the back of the z-order forward. Each control is brought to the front
        ' as it is added, so a later control lies in front of an earlier one and is laid out
        ' inside it.
        For Each docked As Control In controls
            docked.Dock = side
            parent.Controls.Add(docked)
            ' Worked example: Dock(form, Top, menu, toolbar) leaves the toolbar at index 0 and the
            ' menu at index 1. The menu docks first, at the very top, and the toolbar goes under
            ' it. A later Dock call with Fill likewise ends in front and takes only the space left
            ' over.
            docked.BringToFront()
        Next
    End Sub

    ''' <summary>Sets captions: pairs of an object and its text, "-" making a separator.</summary>
    Private Sub Captions(ByVal ParamArray pairs As Object())
        ' The array alternates an object and its text, so it needs an even length; index i is the
        ' object and i + 1 its text.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            If pairs(i + 1) = "-" Then
                ' ToolStripDropDown itself inherits ToolStrip, hence the extra Not TypeOf test. A
                ' separator owned by a toolbar or menu bar gets "|", and one inside a menu list or
                ' context menu gets the dash line. runTPl.ListOverflow swaps exactly these two
                ' texts. This only works after the item has been added to its strip; before that
                ' Owner is Nothing, giving the dash line.
                pairs(i).Text = If(TypeOf pairs(i) Is ToolStripItem AndAlso TypeOf pairs(i).Owner Is ToolStrip AndAlso Not TypeOf pairs(i).Owner Is ToolStripDropDown, "|", "————")
                ' Disabled so a separator item cannot be clicked.
                pairs(i).Enabled = False
            Else
                ' An empty text is allowed and clears the caption, as the progress window does for
                ' its value and speed labels.
                pairs(i).Text = pairs(i + 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each of the six columns gets its header text as its name too, so a column can be found by
    ''' that text or by index 0 to 5. Only the first three get fixed widths.
    ''' </summary>
    Private Sub Table(ByVal grid As runTl)
        For Each column As String In {"№", "Комментарий", "Раздел", "Имя", "Тип", "Значение"}
            grid.Columns.Add(column, column)
        Next
        grid.Columns(0).Width = 40
        grid.Columns(1).Width = 220
        grid.Columns(2).Width = 300
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Private Sub Hidden(ByVal parent As Control, ByVal ParamArray controls As Control())
        For Each hiddenOne As Control In controls
            hiddenOne.Visible = False
            parent.Controls.Add(hiddenOne)
        Next
    End Sub
#End Region

    Private Sub BuildMain()
        Dim form As runF = Окно10Окно10
        form.Props.MainForm = "Да"
        form.Size = New Size(1000, 680)
        form.Text = "Keyroll"

        Dim file As runMMs = Окно10Меню1_Файл0, settings As runMMs = Окно10Меню1_Настройки0, help As runMMs = Окно10Меню1_Помощь0
        Окно10Меню10.Items.AddRange({file, settings, help})
        ' Items are added to their drop-downs before Captions runs, so each separator's Owner is
        ' already its drop-down and it becomes a dash line.
        file.DropDownItems.AddRange({Окно10Меню1_Файл_Создать0, Окно10Меню1_Файл_Открыть0, Окно10Меню1_Файл_Сохранить0, Окно10Меню1_Файл_Разделитель0, Окно10Меню1_Файл_Выход0, Окно10Меню1_Файл_Перезагрузка0})
        settings.DropDownItems.AddRange({Окно10Меню1_Настройки_Вид0, Окно10Меню1_Настройки_Поверх0, Окно10Меню1_Настройки_Разделитель0, Окно10Меню1_Настройки_Админ0, Окно10Меню1_Настройки_Реестр0})
        help.DropDownItems.AddRange({Окно10Меню1_Помощь_Подробно0, Окно10Меню1_Помощь_Напроект0, Окно10Меню1_Помощь_База0, Окно10Меню1_Помощь_Клавиши0, Окно10Меню1_Помощь_Разделитель0, Окно10Меню1_Помощь_О_програме0})
        Captions(file, "Файл", Окно10Меню1_Файл_Создать0, "Создать", Окно10Меню1_Файл_Открыть0, "Открыть", Окно10Меню1_Файл_Сохранить0, "Сохранить как",
                 Окно10Меню1_Файл_Разделитель0, "-", Окно10Меню1_Файл_Выход0, "Выход", Окно10Меню1_Файл_Перезагрузка0, "Перезагрузка",
                 settings, "Настройки", Окно10Меню1_Настройки_Вид0, "Выделять ячейки", Окно10Меню1_Настройки_Поверх0, "Поверх всех окон",
                 Окно10Меню1_Настройки_Разделитель0, "-", Окно10Меню1_Настройки_Админ0, "Администратор", Окно10Меню1_Настройки_Реестр0, "Редактор реестра",
                 help, "Помощь", Окно10Меню1_Помощь_Подробно0, "Подробно", Окно10Меню1_Помощь_Напроект0, "На проект", Окно10Меню1_Помощь_База0, "База данных",
                 Окно10Меню1_Помощь_Клавиши0, "Клавиши", Окно10Меню1_Помощь_Разделитель0, "-", Окно10Меню1_Помощь_О_програме0, "О программе")
        Окно10Меню1_Настройки_Вид0.CheckOnClick = True
        Окно10Меню1_Настройки_Реестр0.Enabled = False

        Окно10Панель_инструментов10.Items.AddRange({Окно10Инструмент_СоздатьТаблицу0, Окно10Инструмент_ОткрытьТаблицу0, Окно10Инструмент_СохранитьТаблицу0,
            Окно10Инструмент_Разделитель0, Окно10Инструмент_Разделитель10, Окно10Инструмент_СоздатьAcces0, Окно10Инструмент_ОткрытьAcces0, Окно10Инструмент_СохранитьAcces0,
            Окно10Инструмент_Разделитель20, Окно10Инструмент_Разделитель30, Окно10Инструмент_Отмена0, Окно10Инструмент_Вперед0, Окно10Инструмент_Разделитель40,
            Окно10Инструмент_Разделитель_50, Окно10ИнструментТвик0, Окно10ИнструментовРегЭкспорт0, Окно10ИнструментовРазделитель60, Окно10ИнструментовТаблицаЭкспорт0,
            Окно10ИнструментовИмпортТвик0, Окно10ИнструментРазделитель70, Окно10ИнструментКустСохранить0, Окно10ИнструментКустВостановить0})
        ' Called after AddRange, so the toolbar's separators are owned by the toolbar itself and
        ' become "|".
        Captions(Окно10Инструмент_СоздатьТаблицу0, "Создать", Окно10Инструмент_ОткрытьТаблицу0, "Открыть", Окно10Инструмент_СохранитьТаблицу0, "Сохранить",
                 Окно10Инструмент_Разделитель0, "-", Окно10Инструмент_Разделитель10, "-", Окно10Инструмент_СоздатьAcces0, "Создать базу",
                 Окно10Инструмент_ОткрытьAcces0, "Открыть базу", Окно10Инструмент_СохранитьAcces0, "Сохранить базу", Окно10Инструмент_Разделитель20, "-",
                 Окно10Инструмент_Разделитель30, "-", Окно10Инструмент_Отмена0, "Отмена", Окно10Инструмент_Вперед0, "Вперед", Окно10Инструмент_Разделитель40, "-",
                 Окно10Инструмент_Разделитель_50, "-", Окно10ИнструментТвик0, "Твик", Окно10ИнструментовРегЭкспорт0, "Экспорт раздела",
                 Окно10ИнструментовРазделитель60, "-", Окно10ИнструментовТаблицаЭкспорт0, "Экспорт таблицы", Окно10ИнструментовИмпортТвик0, "Импорт твика",
                 Окно10ИнструментРазделитель70, "-", Окно10ИнструментКустСохранить0, "Сохранить куст", Окно10ИнструментКустВостановить0, "Восстановить куст")
        ' Every toolbar item may move into the overflow list when the window is too narrow; runTPl
        ' resizes the ones listed there while the list is open.
        For Each item As ToolStripItem In Окно10Панель_инструментов10.Items
            item.Overflow = ToolStripItemOverflow.AsNeeded
        Next
        Окно10Инструмент_Отмена0.Enabled = False
        Окно10Инструмент_Вперед0.Enabled = False

        ' The left side: the category buttons with their icons, the database switch, the rights.
        Dim left As Control = Окно10Двойная_панель10.Panel1
        ' buttons, names and icons are parallel arrays, 14 entries each, matched by position; the
        ' loop runs over buttons, so names and icons must be at least as long.
        Dim buttons As runB() = {Окно10КнопкаЗащита0, Окно10КнопкаПроводник0, Окно10КнопкаМеню0, Окно10КнопкаСтол0, Окно10КнопкаКомпьютер0, Окно10КнопкаEnternet0,
            Окно10КнопкаПаналь0, Окно10КнопкаНастройка0, Окно10КнопкаЗапрет0, Окно10КнопкаПроцесор0, Окно10КнопкаЗапуск0, Окно10КнопкаКонфигурация0, Окно10КнопкаМой0, Окно10КнопкаТест0}
        Dim names As String() = {"Защита системы", "Проводник", "Меню Пуск", "Рабочий стол", "Мой компьютер", "Internet Explorer", "Панель управления",
            "Настройка Windows", "Запреты", "Процессор", "Запуск программ", "Конфигурация", "Мой список", "Тест"}
        Dim icons As String() = {"zashhita", "provodnik", "menju", "stol", "kompjuter", "internet", "panel", "nastrojka", "zapret", "processor", "zapusk", "konfiguracija", "moj", "test"}
        For i As Integer = 0 To buttons.Length - 1
            buttons(i).Text = names(i)
            ' For i = 0 this gives "Data\ico\zashhita.png".
            buttons(i).Props.Image = "Data\ico\" & icons(i) & ".png"
            buttons(i).Height = 30
            buttons(i).TextAlign = ContentAlignment.MiddleLeft
            buttons(i).ImageAlign = ContentAlignment.MiddleLeft
            buttons(i).TextImageRelation = TextImageRelation.ImageBeforeText
        Next
        Captions(Окно10НадписьПанель0, "Разделы", Окно10ГалочкаБаза0, "База данных", Окно10НадписьПанель20, "Права:", Окно10НадписьKeyroll0, "Keyroll")
        ' Three separate calls: the "Разделы" label is outermost at the top, then the buttons from
        ' "Защита системы" down to "Тест", then the database checkbox under the last button.
        Dock(left, DockStyle.Top, Окно10НадписьПанель0)
        Dock(left, DockStyle.Top, buttons)
        Dock(left, DockStyle.Top, Окно10ГалочкаБаза0)
        ' At the bottom, "Права:" sits at the very edge, then the icon label and the admin label
        ' above it, and the program-name label highest of the four.
        Dock(left, DockStyle.Bottom, Окно10НадписьПанель20, Окно10НадписьIco0, Окно10НадписьАдмин0, Окно10НадписьKeyroll0)
        Окно10НадписьKeyroll0.Props.Image = "Data\ico\keyroll.ico"
        Окно10НадписьKeyroll0.Height = 40

        ' The right side: the open table's caption and the tabs.
        Окно10НадписьТаблицы0.Height = 28
        Окно10НадписьТаблицы0.ImageAlign = ContentAlignment.MiddleLeft
        Окно10НадписьТаблицы0.Font = New Font(Окно10НадписьТаблицы0.Font, FontStyle.Bold)
        Окно10Закладки0.TabPages.AddRange({Окно10Закладки_Редактор0, Окно10Закладки_Список0, Окно10Закладки_История0})
        Captions(Окно10Закладки_Редактор0, "Редактор", Окно10Закладки_Список0, "Список", Окно10Закладки_История0, "История")
        ' The caption goes in first and the tabs last with Fill, so the tabs take whatever height
        ' the caption leaves.
        Dock(Окно10Двойная_панель10.Panel2, DockStyle.Top, Окно10НадписьТаблицы0)
        Dock(Окно10Двойная_панель10.Panel2, DockStyle.Fill, Окно10Закладки0)

        Окно10ТекстКомент0.Multiline = True
        Окно10ТекстКомент0.Height = 120
        ' The path box is outermost at the top of the editor tab, and the 120-pixel comment box
        ' sits under it.
        Dock(Окно10Закладки_Редактор0, DockStyle.Top, Окно10ТекстПуть0, Окно10ТекстКомент0)

        Table(Окно10Таблица10)
        Окно10Таблица10.ContextMenuStrip = Окно10Всплывающее_меню_Список0CnMn
        Окно10Всплывающее_меню_Список0CnMn.Items.AddRange({Окно10Всплывающее_меню_Список_Изменение0, Окно10Всплывающее_меню_Список_УдалитьПараметр0,
            Окно10Всплывающее_меню_Список_УдалитьРаздел0, Окно10Всплывающее_меню_Список_Разделитель0, Окно10Всплывающее_меню_Список_Реестр0,
            Окно10Всплывающее_меню_Список_Разделитель10, Окно10Всплывающее_меню_Список_КопЗапрос0, Окно10Всплывающее_меню_Список_КопВсе0,
            Окно10Всплывающее_меню_Список_СтрокаDell0, Окно10Всплывающее_меню_Список_УдлВсе0})
        Captions(Окно10Всплывающее_меню_Список_Изменение0, "Записать в реестр", Окно10Всплывающее_меню_Список_УдалитьПараметр0, "Удалить параметр",
                 Окно10Всплывающее_меню_Список_УдалитьРаздел0, "Удалить раздел", Окно10Всплывающее_меню_Список_Разделитель0, "-",
                 Окно10Всплывающее_меню_Список_Реестр0, "Открыть в редакторе реестра", Окно10Всплывающее_меню_Список_Разделитель10, "-",
                 Окно10Всплывающее_меню_Список_КопЗапрос0, "Копировать строку", Окно10Всплывающее_меню_Список_КопВсе0, "Копировать все",
                 Окно10Всплывающее_меню_Список_СтрокаDell0, "Удалить строку", Окно10Всплывающее_меню_Список_УдлВсе0, "Удалить все строки")
        ' A FlowLayoutPanel places its children left to right in the order they are added, so the
        ' search row reads label, query box, label, column list, button.
        Dim search As New FlowLayoutPanel() With {.Height = 30}
        Captions(Окно10НадписьИскать0, "Искать", Окно10КнопкаВывод0, "Найти", Окно10НадписьПоиск0, "в столбце базы")
        Окно10НадписьИскать0.AutoSize = True
        Окно10НадписьПоиск0.AutoSize = True
        Окно10ТекстЗапросов0.Width = 300
        Окно10Список10.DropDownStyle = ComboBoxStyle.DropDownList
        Окно10Список10.Items.AddRange({"Комментарий", "Раздел", "Имя", "Тип", "Значение"})
        Окно10Список10.SelectedIndex = 0
        search.Controls.AddRange({Окно10НадписьИскать0, Окно10ТекстЗапросов0, Окно10НадписьПоиск0, Окно10Список10, Окно10КнопкаВывод0})
        ' The search row is docked before the table so the table's Fill stops above it.
        Dock(Окно10Закладки_Список0, DockStyle.Bottom, search)
        Dock(Окно10Закладки_Список0, DockStyle.Fill, Окно10Таблица10)

        Окно10Большой_список10.ContextMenuStrip = Окно10Меню0CnMn
        Окно10Меню0CnMn.Items.AddRange({Окно10Меню_Копировать0, Окно10Меню_Удалить0, Окно10Меню_УдалитьВсе0})
        Captions(Окно10Меню_Копировать0, "Копировать", Окно10Меню_Удалить0, "Удалить", Окно10Меню_УдалитьВсе0, "Удалить все")
        Dock(Окно10Закладки_История0, DockStyle.Fill, Окно10Большой_список10)

        Dock(form, DockStyle.Top, Окно10Меню10, Окно10Панель_инструментов10)
        ' Added after the menu and toolbar, so the split container fills only the area below them.
        Dock(form, DockStyle.Fill, Окно10Двойная_панель10)
        ' Bottom padding keeps six pixels clear under the split container.
        form.Padding = New Padding(0, 0, 0, 6)
        Окно10Двойная_панель10.SplitterDistance = 190
        Окно10Двойная_панель10.FixedPanel = FixedPanel.Panel1
        Окно10ТекстДаные0.Multiline = True
        Окно10ТекстЗапросов0.Multiline = True
        Окно10ТекстЗапросов0.Height = Окно10ТекстПуть0.Height
        ' These controls join the form but stay invisible and undocked, so they hold values
        ' without taking any space.
        Hidden(form, Окно10ТекстДаные0, Окно10Текстовый_документReg0, Окно10КнопкаВоод0, Окно10КнопкаВоодУмолчание0, Окно10КнопкаОбновить0, Окно10КнопкаТаблПров0)
        form.MainMenuStrip = Окно10Меню10
    End Sub

    ''' <summary>
    ''' A fixed dialog laid out with absolute bounds. Both combo boxes get the same bounds (235, 10,
    ''' 85, 22), so they occupy one spot.
    ''' </summary>
    Private Sub BuildNewTable()
        Dim form As runF = Окно20Окно20
        form.ClientSize = New Size(330, 110)
        form.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        form.StartPosition = FormStartPosition.CenterScreen
        Captions(Окно20НадписьИмя0, "Имя", Окно20КнопкаИмя0, "Создать", Окно20КнопкаОтмена0, "Отмена")
        Окно20НадписьИмя0.SetBounds(10, 14, 40, 20)
        Окно20ТекстИмя0.SetBounds(55, 10, 170, 22)
        ' DropDownList limits each box to its listed entries; with SelectedIndex 0 they start at
        ' "accdb" and "rtf".
        For Each extensions As runC In {Окно20СписокAccess0, Окно20СписокTxt0}
            extensions.DropDownStyle = ComboBoxStyle.DropDownList
            extensions.SetBounds(235, 10, 85, 22)
        Next
        Окно20СписокAccess0.Items.AddRange({"accdb", "mdb"})
        Окно20СписокTxt0.Items.AddRange({"rtf", "odt", "docx", "tab"})
        Окно20СписокAccess0.SelectedIndex = 0
        Окно20СписокTxt0.SelectedIndex = 0
        Окно20КнопкаИмя0.SetBounds(150, 70, 80, 28)
        Окно20КнопкаОтмена0.SetBounds(240, 70, 80, 28)
        form.Controls.AddRange({Окно20НадписьИмя0, Окно20ТекстИмя0, Окно20СписокAccess0, Окно20СписокTxt0, Окно20КнопкаИмя0, Окно20КнопкаОтмена0})
    End Sub

    Private Sub BuildResults()
        Dim form As runF = Окно30Окно30
        form.Text = "Результат"
        form.Size = New Size(800, 400)
        ' With Manual, the form opens at its Location property instead of a computed position.
        form.StartPosition = FormStartPosition.Manual
        Table(Окно30Таблица20)
        Окно30Таблица20.ContextMenuStrip = Окно30Всплывающее_менюТабл20CnMn
        Окно30Всплывающее_менюТабл20CnMn.Items.AddRange({Окно30Меню1_Копировать0, Окно30Меню1_КопВсе0, Окно30Меню1_Удалить0})
        Captions(Окно30Меню1_Копировать0, "Копировать в таблицу", Окно30Меню1_КопВсе0, "Копировать все", Окно30Меню1_Удалить0, "Удалить",
                 Окно30Галочка10, "Поверх")
        ' The checkbox and the three auto-sized labels run left to right along a 28-pixel strip at
        ' the bottom, and the table fills the rest.
        Dim bottom As New FlowLayoutPanel() With {.Height = 28}
        For Each label As runLb In {Окно30НадписьТаблица0, Окно30НадписьСтроки0, Окно30НадписьОстаток0}
            label.AutoSize = True
        Next
        bottom.Controls.AddRange({Окно30Галочка10, Окно30НадписьТаблица0, Окно30НадписьСтроки0, Окно30НадписьОстаток0})
        Dock(form, DockStyle.Bottom, bottom)
        Dock(form, DockStyle.Fill, Окно30Таблица20)
    End Sub

    Private Sub BuildProgress()
        Dim form As runF = Progress0Progress0
        form.Text = "Экспорт таблицы"
        form.ClientSize = New Size(360, 110)
        form.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        ' Timer intervals are in milliseconds: 5000 is five seconds and 1000 is one second.
        Progress0Секундомер10.Interval = 5000
        Progress0СекундомерСек0.Interval = 1000
        Captions(Progress0НадписьОсталось0, "Осталось", Progress0НадписьМин0, "мин.", Progress0НадписьЗначение0, "", Progress0НадписьСкорость0, "", Progress0КнопкаСтоп0, "Стоп")
        Progress0Панель_10.Visible = False
        Dim labels As Control() = {Progress0НадписьОсталось0, Progress0НадписьЗначение0, Progress0НадписьМин0, Progress0НадписьСкорость0}
        ' Left edges come out at 5, 85, 165 and 245. Each label is 75 wide, leaving a 5-pixel gap,
        ' and the last one ends at 320 inside the 360-pixel client width.
        For i As Integer = 0 To labels.Length - 1
            labels(i).SetBounds(5 + 80 * i, 5, 75, 20)
        Next
        Progress0Панель_10.Controls.AddRange(labels)
        Progress0Панель_10.Height = 30
        ' The progress bar is outermost at the top, with the hidden label panel under it.
        Dock(form, DockStyle.Top, Progress0Полоса_загрузки10, Progress0Панель_10)
        Dock(form, DockStyle.Bottom, Progress0КнопкаСтоп0)
    End Sub

    Private Sub BuildProgram()
        Dim form As runF = Program0Program0
        form.Text = "Keyroll"
        form.ClientSize = New Size(440, 300)
        form.StartPosition = FormStartPosition.CenterScreen
        ' 30 milliseconds between ticks.
        Program0Секундомер10.Interval = 30
        ' This text is kept in a box that Hidden adds invisibly at the end of this method.
        Program0Текстовый_документ10.Text = "Keyroll - менеджер твиков реестра Windows." & vbLf & vbLf &
            "Твики собраны в таблицы по разделам системы. Строку таблицы можно прочитать из реестра, записать в него, " &
            "удалить, сохранить в файл твика, экспортировать и восстановить." & vbLf & vbLf
        Captions(Program0Ссылка10, "http://www.vendor.example/index/keyroll_3/0-36", Program0КнопкаВыкл0, "Закрыть",
                 Program0НадписьКлава0, "Enter в таблице - прочитать значение строки из реестра.",
                 Program0НадписьКлава20, "Клик по заголовку строки - прочитать значение, правая кнопка - меню таблицы.")
        Program0Надпись10.TextAlign = ContentAlignment.TopLeft
        Program0Ссылка10.Visible = False
        Program0Панель_10.Visible = False
        ' The first key hint sits at the top of the panel and the second under it, each 40 pixels
        ' high.
        Dock(Program0Панель_10, DockStyle.Top, Program0НадписьКлава0, Program0НадписьКлава20)
        Program0НадписьКлава0.Height = 40
        Program0НадписьКлава20.Height = 40
        ' The link label is outermost at the bottom edge, but it is set invisible above, and an
        ' invisible docked control takes no space, so the close button sits at the edge.
        Dock(form, DockStyle.Bottom, Program0Ссылка10, Program0КнопкаВыкл0)
        ' Program0Панель_10 is set invisible above, so Program0Надпись10 alone shows in the fill
        ' area.
        Dock(form, DockStyle.Fill, Program0Надпись10, Program0Панель_10)
        Hidden(form, Program0Текстовый_документ10)
    End Sub

End Module
