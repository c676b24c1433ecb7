Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32
'________________________________________________________________________________

Partial Module CodeAlg

'==========================================================================================
' ОБЪЯВИВ ПЕРЕМЕНЫЕ
'==========================================================================================

#Region ""

#Region "Компоненты"
  ''' <summary>
  ''' Every field below is created by its initializer when the module's type initializer runs, which
  ''' is on first access to any member of CodeAlg, not when the window that uses it is opened. If
  ''' any one of these constructors throws, the whole module becomes unusable and every later access
  ''' raises TypeInitializationException.
  ''' </summary>
  Public WithEvents Окно10Окно10 As runF = New runF()
  ''' <summary>
  ''' The field is declared WithEvents, so any method whose Handles clause names it is attached to
  ''' the object it holds. Assigning a new object later moves those handlers to the new one, and
  ''' assigning Nothing detaches them.
  ''' </summary>
  Public WithEvents Окно10НадписьТаблицы0 As runLb = New runLb()
  ''' <summary>
  ''' Eight runM fields follow, each built by its own New call, so they are eight distinct objects.
  ''' A handler on one never fires for another, and changing the state of one does not touch the
  ''' rest.
  ''' </summary>
  Public WithEvents Окно10ПамятьСтроки0 As runM = New runM()
  Public WithEvents Окно10ПамятьСтолба0 As runM = New runM()
  Public WithEvents Окно10ПамятьВперед0 As runM = New runM()
  Public WithEvents Окно10ПамятьОтмена0 As runM = New runM()
  Public WithEvents Окно10ПамятьРаздел0 As runM = New runM()
  Public WithEvents Окно10ПамятьТип0 As runM = New runM()
  Public WithEvents Окно10ПамятьЗначение0 As runM = New runM()
  Public WithEvents Окно10ПамятьПеременая0 As runM = New runM()
  ''' <summary>
  ''' These three runT fields and Окно10ТекстДаные0 further down are four separate instances of one
  ''' type. A Handles clause must name the exact field whose events it wants, or list each field
  ''' when one method should serve several.
  ''' </summary>
  Public WithEvents Окно10ТекстПуть0 As runT = New runT()
  Public WithEvents Окно10ТекстЗапросов0 As runT = New runT()
  Public WithEvents Окно10ТекстКомент0 As runT = New runT()
  Public WithEvents Окно10Список10 As runC = New runC()
  Public WithEvents Окно10НадписьIco0 As runLb = New runLb()
  Public WithEvents Окно10НадписьАдмин0 As runLb = New runLb()
  ''' <summary>
  ''' Declaration order only fixes the order of construction. Nothing in these initializers places
  ''' the runTPs objects inside the runTP object, so any such link has to be made by code that runs
  ''' after start-up.
  ''' </summary>
  Public WithEvents Окно10Закладки0 As runTP = New runTP()
  Public WithEvents Окно10Закладки_Редактор0 As runTPs = New runTPs()
  Public WithEvents Окно10Закладки_Список0 As runTPs = New runTPs()
  Public WithEvents Окно10Закладки_История0 As runTPs = New runTPs()
  Public WithEvents Окно10Текстовый_документReg0 As runRT = New runRT()
  Public WithEvents Окно10Таблица10 As runTl = New runTl()
  ''' <summary>
  ''' If the runCM constructor leaves CnMn as Nothing, the field that reads it simply holds Nothing,
  ''' which WithEvents accepts without error. Any handler naming that field then stays unattached
  ''' instead of failing.
  ''' </summary>
  Public WithEvents Окно10Всплывающее_меню_Список0 As runCM = New runCM()
  ''' <summary>
  ''' This initializer reads the menu field declared on the line above. Field initializers run in
  ''' text order, so that field must stay declared first. Moved below, it would still be Nothing
  ''' here and this line would throw NullReferenceException during module start-up.
  ''' </summary>
  Public WithEvents Окно10Всплывающее_меню_Список0CnMn As System.Windows.Forms.ContextMenuStrip = Окно10Всплывающее_меню_Список0.CnMn
  ''' <summary>
  ''' These runMMs items are built independently of the ContextMenuStrip captured just above. No
  ''' initializer here adds them to that menu, so their order in the file does not by itself decide
  ''' their order on screen.
  ''' </summary>
  Public WithEvents Окно10Всплывающее_меню_Список_Изменение0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_УдалитьПараметр0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_УдалитьРаздел0 As runMMs = New runMMs()
  ''' <summary>
  ''' Separator entries use the same runMMs type as the other entries. Each is therefore an ordinary
  ''' separate instance with its own constructor call at start-up.
  ''' </summary>
  Public WithEvents Окно10Всплывающее_меню_Список_Разделитель0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_Реестр0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_Разделитель10 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_КопЗапрос0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_КопВсе0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_СтрокаDell0 As runMMs = New runMMs()
  Public WithEvents Окно10Всплывающее_меню_Список_УдлВсе0 As runMMs = New runMMs()
  ''' <summary>
  ''' The toolbar items follow the same pattern as the menus: a container object and then runMMs
  ''' entries. They are created one after another, with nothing here linking the entries to
  ''' Окно10Панель_инструментов10.
  ''' </summary>
  Public WithEvents Окно10Панель_инструментов10 As runTPl = New runTPl()
  Public WithEvents Окно10Инструмент_СоздатьТаблицу0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_ОткрытьТаблицу0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_СохранитьТаблицу0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель10 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_СоздатьAcces0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_ОткрытьAcces0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_СохранитьAcces0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель20 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель30 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Отмена0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Вперед0 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель40 As runMMs = New runMMs()
  Public WithEvents Окно10Инструмент_Разделитель_50 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментТвик0 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментовРегЭкспорт0 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментовРазделитель60 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментовТаблицаЭкспорт0 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментовИмпортТвик0 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментРазделитель70 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментКустСохранить0 As runMMs = New runMMs()
  Public WithEvents Окно10ИнструментКустВостановить0 As runMMs = New runMMs()
  ''' <summary>
  ''' This runT field sits apart from the other three runT fields of the Окно10 group. Its position
  ''' changes only when it is constructed relative to its neighbours, not which handlers can bind to
  ''' it.
  ''' </summary>
  Public WithEvents Окно10ТекстДаные0 As runT = New runT()
  Public WithEvents Окно10Окно_сохраненияСписка0 As runSD = New runSD()
  Public WithEvents Окно10Окно_открытия10 As runOD = New runOD()
  Public WithEvents Окно10КнопкаВывод0 As runB = New runB()
  Public WithEvents Окно10КнопкаВоод0 As runB = New runB()
  Public WithEvents Окно10КнопкаВоодУмолчание0 As runB = New runB()
  ''' <summary>
  ''' Окно10Меню10 is a runMM, while the two Окно10 context menus are runCM. Only the runCM fields
  ''' are read for a CnMn member in this file, so only they have a paired ContextMenuStrip field.
  ''' </summary>
  Public WithEvents Окно10Меню10 As runMM = New runMM()
  Public WithEvents Окно10Меню1_Файл0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Создать0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Открыть0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Сохранить0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Разделитель0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Выход0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Файл_Перезагрузка0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки_Вид0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки_Поверх0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки_Разделитель0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки_Админ0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Настройки_Реестр0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_Подробно0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_Напроект0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_База0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_Клавиши0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_Разделитель0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню1_Помощь_О_програме0 As runMMs = New runMMs()
  Public WithEvents Окно10НадписьKeyroll0 As runLb = New runLb()
  Public WithEvents Окно10НадписьИскать0 As runLb = New runLb()
  Public WithEvents Окно10НадписьПоиск0 As runLb = New runLb()
  Public WithEvents Окно10Большой_список10 As runL = New runL()
  ''' <summary>
  ''' The field is Public, so other code can replace it. Окно10Меню0CnMn is copied once at start-up,
  ''' so after such a replacement it still points at the old object's strip and its handlers stay on
  ''' that strip.
  ''' </summary>
  Public WithEvents Окно10Меню0 As runCM = New runCM()
  ''' <summary>
  ''' Same ordering rule as the list menu above: Окно10Меню0 must be declared before this line so it
  ''' is already constructed when CnMn is read.
  ''' </summary>
  Public WithEvents Окно10Меню0CnMn As System.Windows.Forms.ContextMenuStrip = Окно10Меню0.CnMn
  Public WithEvents Окно10Меню_Копировать0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню_Удалить0 As runMMs = New runMMs()
  Public WithEvents Окно10Меню_УдалитьВсе0 As runMMs = New runMMs()
  Public WithEvents Окно10КнопкаОбновить0 As runB = New runB()
  Public WithEvents Окно10КнопкаТаблПров0 As runB = New runB()
  ''' <summary>
  ''' Окно10Двойная_панель10 is the only runDP in the file. All the button fields that follow are
  ''' separate objects, with nothing in these lines placing them on it.
  ''' </summary>
  Public WithEvents Окно10Двойная_панель10 As runDP = New runDP()
  Public WithEvents Окно10НадписьПанель0 As runLb = New runLb()
  Public WithEvents Окно10ГалочкаБаза0 As runCB = New runCB()
  ''' <summary>
  ''' The fourteen runB fields from here to Окно10КнопкаТест0 are each a separate instance. One
  ''' method can handle all of them only by naming every field in its Handles clause.
  ''' </summary>
  Public WithEvents Окно10КнопкаЗащита0 As runB = New runB()
  Public WithEvents Окно10КнопкаПроводник0 As runB = New runB()
  Public WithEvents Окно10КнопкаМеню0 As runB = New runB()
  Public WithEvents Окно10КнопкаСтол0 As runB = New runB()
  Public WithEvents Окно10КнопкаКомпьютер0 As runB = New runB()
  Public WithEvents Окно10КнопкаEnternet0 As runB = New runB()
  Public WithEvents Окно10КнопкаПаналь0 As runB = New runB()
  Public WithEvents Окно10КнопкаНастройка0 As runB = New runB()
  Public WithEvents Окно10КнопкаЗапрет0 As runB = New runB()
  Public WithEvents Окно10КнопкаПроцесор0 As runB = New runB()
  Public WithEvents Окно10КнопкаЗапуск0 As runB = New runB()
  Public WithEvents Окно10КнопкаКонфигурация0 As runB = New runB()
  Public WithEvents Окно10КнопкаМой0 As runB = New runB()
  Public WithEvents Окно10КнопкаТест0 As runB = New runB()
  Public WithEvents Окно10НадписьПанель20 As runLb = New runLb()
  ''' <summary>
  ''' The Окно20 group begins here. The prefix on each field name ties it to its window, and the
  ''' first field of each group uses the prefix repeated, as in Окно20Окно20.
  ''' </summary>
  Public WithEvents Окно20Окно20 As runF = New runF()
  ''' <summary>
  ''' The Окно20 objects are constructed only after every Окно10 field above has finished its
  ''' initializer, because module field initializers run strictly in text order.
  ''' </summary>
  Public WithEvents Окно20НадписьИмя0 As runLb = New runLb()
  Public WithEvents Окно20ТекстИмя0 As runT = New runT()
  Public WithEvents Окно20КнопкаИмя0 As runB = New runB()
  Public WithEvents Окно20КнопкаОтмена0 As runB = New runB()
  ''' <summary>
  ''' Окно20СписокAccess0 and Окно20СписокTxt0 are two runC objects, independent of each other and
  ''' of Окно10Список10. Filling or handling one has no effect on the others.
  ''' </summary>
  Public WithEvents Окно20СписокAccess0 As runC = New runC()
  Public WithEvents Окно20СписокTxt0 As runC = New runC()
  Public WithEvents Окно30Окно30 As runF = New runF()
  Public WithEvents Окно30НадписьСтроки0 As runLb = New runLb()
  Public WithEvents Окно30НадписьОстаток0 As runLb = New runLb()
  ''' <summary>
  ''' Окно30Таблица20 is a second runTl, separate from Окно10Таблица10. Handlers written for one
  ''' table field do not receive events from the other.
  ''' </summary>
  Public WithEvents Окно30Таблица20 As runTl = New runTl()
  Public WithEvents Окно30Всплывающее_менюТабл20 As runCM = New runCM()
  ''' <summary>
  ''' Same ordering rule: Окно30Всплывающее_менюТабл20 must stay above this line. The captured
  ''' reference does not follow later reassignment of CnMn.
  ''' </summary>
  Public WithEvents Окно30Всплывающее_менюТабл20CnMn As System.Windows.Forms.ContextMenuStrip = Окно30Всплывающее_менюТабл20.CnMn
  ''' <summary>
  ''' These runMMs items are distinct objects from the similarly named Окно10 items, such as
  ''' Окно10Меню_Копировать0. A handler bound to one copy entry is not raised by the other.
  ''' </summary>
  Public WithEvents Окно30Меню1_Копировать0 As runMMs = New runMMs()
  Public WithEvents Окно30Меню1_КопВсе0 As runMMs = New runMMs()
  Public WithEvents Окно30Меню1_Удалить0 As runMMs = New runMMs()
  ''' <summary>
  ''' Окно30Галочка10 is a separate runCB from Окно10ГалочкаБаза0, so the checked state and events
  ''' of the two never affect each other through these fields.
  ''' </summary>
  Public WithEvents Окно30Галочка10 As runCB = New runCB()
  Public WithEvents Окно30НадписьТаблица0 As runLb = New runLb()
  ''' <summary>
  ''' Progress0 declares two separate runTm objects and two runM objects. Each one is a separate
  ''' instance, and WithEvents handlers bind to the specific field they name.
  ''' </summary>
  Public WithEvents Progress0Progress0 As runF = New runF()
  Public WithEvents Progress0Полоса_загрузки10 As runPrB = New runPrB()
  Public WithEvents Progress0Секундомер10 As runTm = New runTm()
  Public WithEvents Progress0ПамятьСек0 As runM = New runM()
  Public WithEvents Progress0СекундомерСек0 As runTm = New runTm()
  Public WithEvents Progress0ПамятьСкорость0 As runM = New runM()
  Public WithEvents Progress0Панель_10 As runP = New runP()
  Public WithEvents Progress0НадписьЗначение0 As runLb = New runLb()
  Public WithEvents Progress0НадписьСкорость0 As runLb = New runLb()
  Public WithEvents Progress0НадписьОсталось0 As runLb = New runLb()
  Public WithEvents Progress0НадписьМин0 As runLb = New runLb()
  Public WithEvents Progress0КнопкаСтоп0 As runB = New runB()
  ''' <summary>
  ''' The Program0 group adds a third runTm, Program0Секундомер10, independent of the two in
  ''' Progress0. Starting or stopping one of them does not affect the others.
  ''' </summary>
  Public WithEvents Program0Program0 As runF = New runF()
  Public WithEvents Program0Секундомер10 As runTm = New runTm()
  ''' <summary>
  ''' Program0Текстовый_документ10 is a second runRT, separate from Окно10Текстовый_документReg0.
  ''' Text placed in one does not appear in the other.
  ''' </summary>
  Public WithEvents Program0Текстовый_документ10 As runRT = New runRT()
  Public WithEvents Program0ПамятьНомер0 As runM = New runM()
  Public WithEvents Program0ПамятьСимвол0 As runM = New runM()
  Public WithEvents Program0Надпись10 As runLb = New runLb()
  Public WithEvents Program0КнопкаВыкл0 As runB = New runB()
  ''' <summary>
  ''' Program0Ссылка10 is the only runLLb declared in the file.
  ''' </summary>
  Public WithEvents Program0Ссылка10 As runLLb = New runLLb()
  ''' <summary>
  ''' Program0Панель_10 and Progress0Панель_10 share the same name after their prefix but are two
  ''' separate runP objects. A handler has to name the prefixed field it means.
  ''' </summary>
  Public WithEvents Program0Панель_10 As runP = New runP()
  Public WithEvents Program0НадписьКлава20 As runLb = New runLb()
  Public WithEvents Program0НадписьКлава0 As runLb = New runLb()
  ''' <summary>
  ''' From here on, field names begin with an underscore. VB accepts such an identifier as long as
  ''' it contains another letter or digit, unlike a lone underscore, which marks line continuation.
  ''' </summary>
  Public WithEvents _Полезные_объекты0_Полезные_объекты0 As runF = New runF()
  ''' <summary>
  ''' Each object is built with its own name string, passed exactly as written, including the
  ''' leading underscore. Changing a string changes what the constructor receives, not just the
  ''' field name.
  ''' </summary>
  Public WithEvents _Полезные_объекты0_Экран0 As PoleznieObj = New PoleznieObj("_Экран")
  Public WithEvents _Полезные_объекты0_Файлы_и_папки0 As PoleznieObj = New PoleznieObj("_Файлы и папки")
  Public WithEvents _Полезные_объекты0_Прерывания0 As PoleznieObj = New PoleznieObj("_Прерывания")
  Public WithEvents _Полезные_объекты0_Система0 As PoleznieObj = New PoleznieObj("_Система")
  Public WithEvents _Полезные_объекты0_Реестр0 As PoleznieObj = New PoleznieObj("_Реестр")
  Public WithEvents _Полезные_объекты0_Вызвать_событие0 As PoleznieObj = New PoleznieObj("_Вызвать событие")
  Public WithEvents _Полезные_объекты0_Текст0 As PoleznieObj = New PoleznieObj("_Текст")
  Public WithEvents _Полезные_объекты0_Показать_сообщение0 As PoleznieObj = New PoleznieObj("_Показать сообщение")
  Public WithEvents _Полезные_объекты0_Дата0 As PoleznieObj = New PoleznieObj("_Дата")
  ''' <summary>
  ''' The PoleznieObj fields are the only ones in the file whose constructors take an argument.
  ''' Every other field uses a parameterless New or copies a CnMn reference.
  ''' </summary>
  Public WithEvents _Полезные_объекты0_Расширенные_возможности0 As PoleznieObj = New PoleznieObj("_Расширенные возможности")
#End Region

#End Region

End Module
