Imports System.IO
Imports System.Reflection
Imports System.Threading

'Задачи программы так, как их выполняет пользователь: кнопки панелей, пункты меню,
'перетаскивание, двойной щелчок. Настройки хранятся в HOME, который задаёт команда тестов.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A new random folder for each test, since xUnit creates a new instance of the class per test.
    ''' </summary>
    Private ReadOnly Папка As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly Окна As New Диалоги
    Private Форма As Form1

    Public Sub New()
        ' Test files are made in Папка, outside work, so encrypting moves them through the current
        ' directory and back.
        Directory.CreateDirectory(Path.Combine(Папка, "work"))
        Environment.CurrentDirectory = Path.Combine(Папка, "work")
        Форма = Окна.Запустить()
        Окна.Сообщения.Clear()
    End Sub

    ''' <summary>
    ''' The form closes before the dialog helper stops, so windows opened while closing can still be
    ''' answered.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Форма.Close()
        Окна.Dispose()
        ' The current directory is moved out of the folder before the recursive delete removes it.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Папка, True)
    End Sub

    ''' <summary>
    ''' Names with "/" create their subfolders, e.g. "sub/b.doc" makes Папка/sub first.
    ''' </summary>
    Private Function Файл(ByVal Имя As String, ByVal Содержимое As String) As String
        Dim Путь As String = Path.Combine(Папка, Имя)
        Directory.CreateDirectory(Path.GetDirectoryName(Путь))
        File.WriteAllText(Путь, Содержимое)
        Return Путь
    End Function

    'Защищённые методы On…, через которые элементы получают щелчки и перетаскивания
    Private Shared Sub Вызвать(ByVal Элемент As Object, ByVal Метод As String, ByVal Аргумент As EventArgs)
        Элемент.GetType().GetMethod(Метод, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Элемент, {Аргумент})
    End Sub

    ''' <summary>
    ''' Runs the ToolBar's own click handling for this button, as a real click would.
    ''' </summary>
    Private Shared Sub Нажать(ByVal Кнопка As ToolBarButton)
        Вызвать(Кнопка.Parent, "OnButtonClick", New ToolBarButtonClickEventArgs(Кнопка))
    End Sub

    ''' <summary>
    ''' Drops the given paths as a FileDrop with zero coordinates and Copy effect, through the
    ''' control's OnDragDrop.
    ''' </summary>
    Private Shared Sub Бросить(ByVal Элемент As Control, ByVal ParamArray Пути() As String)
        Вызвать(Элемент, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, Пути), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Sub Выделить_все()
        For Each Элемент As ListViewItem In Форма.Выбор_файлов.Items
            Элемент.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Names are sorted so the assertions do not depend on the list's own order; Пути keeps the
    ''' order of Список_файлов.
    ''' </summary>
    Private Function Имена() As String()
        Return Форма.Выбор_файлов.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray()
    End Function

    Private Function Пути() As String()
        Return Форма.Список_файлов.Items.Cast(Of String).ToArray()
    End Function

    <Fact>
    Public Sub Запуск_считается_и_счёт_сохраняется_при_закрытии()
        Форма.Close()
        Форма = Окна.Запустить()
        ' Запуски accumulates over the whole run, so only its first two entries are fixed, while
        ' the saved count must equal the total number of launches.
        Assert.Equal({"Start  1", "Start  2 remained 28"}, Диалоги.Запуски.Take(2))
        Assert.Equal(CStr(Диалоги.Запуски.Count), GetSetting("Power Encrypt", "Lock", "Check First"))
        Assert.Same(Форма.Главно_меню, Форма.Menu)
        Assert.Equal(17, Форма.Расширения.Items.Count)
    End Sub

    'Единственный тест, который сохраняет пароль; следующие запуски спрашивают его
    <Fact>
    Public Sub Пароль_создаётся_в_два_шага_и_подтверждается()
        ' Empty entry, first step, mismatching second step, then first and matching second step
        ' again.
        For Each Текст As String In {"", Диалоги.Пароль_программы, "other", Диалоги.Пароль_программы, Диалоги.Пароль_программы}
            Форма.Пароль.Text = Текст
            Нажать(Форма.Подтвердить_пароль)
        Next
        ' "Confirm password" is the text of the window shown between the two steps.
        Assert.Equal({"Enter the password.", "Confirm password", "Passwords do not match. Enter the password again.", "Confirm password", "Password created."}, Окна.Сообщения)
        ' The stored setting must not contain the plain password, only its fingerprint.
        Assert.DoesNotContain(Диалоги.Пароль_программы, GetSetting("Power Encrypt", "Lock", "Password"))
        Форма.Close()
        ' The shared field is cleared so the new launch starts with no confirmed password.
        Form1.Пароль_папки = ""
        Окна.Сообщения.Clear()
        Форма = Окна.Запустить()
        For Each Текст As String In {"other", Диалоги.Пароль_программы}
            Форма.Пароль.Text = Текст
            Нажать(Форма.Подтвердить_пароль)
        Next
        Assert.Equal("Password", Окна.Сообщения(0))
        ' The first two messages are the password prompt and the launch message from Запустить.
        Assert.Equal({"Wrong password.", "Password confirmed."}, Окна.Сообщения.Skip(2))
        Assert.Equal(Диалоги.Пароль_программы, Form1.Пароль_папки)
        'Пароль, сохранённый в прежнем виде, без отпечатка
        SaveSetting("Power Encrypt", "Lock", "Password", Диалоги.Пароль_программы)
        Нажать(Форма.Подтвердить_пароль)
        Assert.Equal("Password confirmed.", Окна.Сообщения.Last())
    End Sub

    <Fact>
    Public Sub Открытые_файлы_заполняют_список()
        ' File contents of 3 and 5 bytes; the size column and the selection total below depend on
        ' them.
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("b.doc", "hello")
        Форма.Открыть_файл.InitialDirectory = Папка
        Окна.Ответ = """a.txt"" ""b.doc"""
        Форма.Открыть1.PerformClick()
        Assert.Equal({a, b}, Пути())
        Dim Строка As ListViewItem = Форма.Выбор_файлов.Items(1)
        ' Columns in order: name, extension, size in bytes, creation time and attributes.
        Assert.Equal({"b.doc", ".doc", "5", New FileInfo(b).CreationTime.ToString(), New FileInfo(b).Attributes.ToString()},
                     Строка.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        Форма.MenuItem9.PerformClick()
        ' After the list is cleared, Ctrl+O must be handled and the same Ответ must refill the
        ' list.
        Assert.True(Форма.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Форма, {New Message, Keys.Control Or Keys.O}))
        Assert.Equal({a, b}, Пути())
    End Sub

    <Fact>
    Public Sub Брошенные_на_список_файлы_добавляются_по_одному_разу()
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("b.doc", "hello")
        Бросить(Форма.Выбор_файлов, a, b)
        Бросить(Форма.Выбор_файлов, b)
        ' Dropping b a second time adds nothing and only shows the message below.
        Assert.Equal({a, b}, Пути())
        Assert.Equal({"a.txt", "b.doc"}, Имена())
        Assert.Equal("Such file already exists in the file selection window", Окна.Сообщения.Last())
    End Sub

    'Панель инструментов, меню Encryption и контекстное меню
    <Fact>
    Public Sub Выбранные_файлы_шифруются_и_расшифровываются_на_своих_местах()
        ' b lives in a subfolder to check that decryption returns each file to its own folder.
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("sub/b.doc", "hello")
        Form1.Пароль_папки = Диалоги.Пароль_программы
        Нажать(Форма.Шифрование)
        Форма.MenuItem8.PerformClick()
        ' With nothing selected, both actions only show a prompt.
        Assert.Equal({"Select file or files for encrypt.", "Select file or files for decrypt."}, Окна.Сообщения)
        ' Each index pairs one route: toolbar button, context menu item, Encryption menu item.
        Dim Шифровать() As Action = {Sub() Нажать(Форма.Шифрование), AddressOf Форма.Шифровать1.PerformClick, AddressOf Форма.MenuItem7.PerformClick}
        Dim Расшифровать() As Action = {Sub() Нажать(Форма.Расшифровка), AddressOf Форма.Расшифровать1.PerformClick, AddressOf Форма.MenuItem8.PerformClick}
        For I As Integer = 0 To 2
            Окна.Сообщения.Clear()
            Бросить(Форма.Выбор_файлов, a, b)
            Выделить_все()
            Шифровать(I)()
            ' The list is emptied after each operation.
            Assert.Empty(Пути())
            Assert.NotEqual("abc", File.ReadAllText(a))
            Бросить(Форма.Выбор_файлов, a, b)
            Выделить_все()
            Расшифровать(I)()
            Assert.Empty(Пути())
            Assert.Equal({"abc", "hello"}, {File.ReadAllText(a), File.ReadAllText(b)})
            Assert.Equal({"Encryption complete", "Decryption complete"}, Окна.Сообщения.Select(Function(m) m.TrimEnd("."c)))
        Next
        ' Every file went through the work folder and back, so nothing is left there.
        Assert.Empty(Directory.GetFiles(Environment.CurrentDirectory))
    End Sub

    'Файл не проходит через рабочую папку (там папка с его именем): ошибка вместо сообщения о завершении
    <Fact>
    Public Sub Ошибка_файла_сообщается_и_файл_остаётся()
        Dim a As String = Файл("a.txt", "abc")
        Form1.Пароль_папки = Диалоги.Пароль_программы
        ' A folder named a.txt in the work folder makes both writing the encrypted copy and
        ' reading it back fail.
        Directory.CreateDirectory("a.txt")
        For Each Действие As Action In {Sub() Нажать(Форма.Шифрование), Sub() Нажать(Форма.Расшифровка), Sub() Бросить(Форма.Панель_шифрования, a), Sub() Бросить(Форма.Панель_расшифровки, a)}
            Окна.Сообщения.Clear()
            Форма.MenuItem9.PerformClick()
            Бросить(Форма.Выбор_файлов, a)
            Выделить_все()
            Действие()
            ' Exactly one message must come, and it must be the error rather than a completion
            ' notice.
            Assert.DoesNotContain("complete", Окна.Сообщения.Single())
            Assert.Equal("abc", File.ReadAllText(a))
        Next
    End Sub

    <Fact>
    Public Sub Брошенные_на_панели_файлы_шифруются_и_расшифровываются()
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("b.doc", "hello")
        Form1.Пароль_папки = Диалоги.Пароль_программы
        Бросить(Форма.Панель_шифрования, a, b)
        Assert.NotEqual("hello", File.ReadAllText(b))
        Бросить(Форма.Панель_расшифровки, a, b)
        Assert.Equal({"abc", "hello"}, {File.ReadAllText(a), File.ReadAllText(b)})
    End Sub

    'Неверный пароль, незашифрованный файл (короткий и длинный), пароль не подтверждён
    <Fact>
    Public Sub При_ошибке_пароля_файл_остаётся_как_был()
        ' b is 3 bytes and fails the length check; c is 100 bytes, passes it and fails the code
        ' check.
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("b.txt", "abc"), c As String = Файл("c.txt", New String("x"c, 100))
        Form1.Пароль_папки = Диалоги.Пароль_программы
        Бросить(Форма.Панель_шифрования, a)
        Dim Зашифрованный() As Byte = File.ReadAllBytes(a)
        ' A wrong password for the decryption step.
        Form1.Пароль_папки = "other"
        Окна.Сообщения.Clear()
        Бросить(Форма.Панель_расшифровки, a, b, c)
        Assert.Equal(Зашифрованный, File.ReadAllBytes(a))
        Assert.Equal({"abc", New String("x"c, 100)}, {File.ReadAllText(b), File.ReadAllText(c)})
        ' Each file is reported with its path, and the completion message still follows.
        Assert.Equal({a, b, c}.Select(Function(p) p & ": Wrong password, or the file is not encrypted.").Concat({"Decryption complete"}), Окна.Сообщения)
        Form1.Пароль_папки = ""
        Бросить(Форма.Панель_шифрования, b)
        Assert.Equal("abc", File.ReadAllText(b))
        ' Skip(4) passes the three errors and the completion message above.
        Assert.Equal({"Confirm or create the password first."}, Окна.Сообщения.Skip(4))
    End Sub

    <Fact>
    Public Sub Поиск_по_маске_и_по_названию_в_папке_и_подпапках()
        ' readme has no extension, and report2.txt lies two levels down.
        For Each Имя As String In {"a.txt", "b.doc", "readme", "report1.txt", "sub/c.txt", "sub/deep/report2.txt"}
            Файл(Имя, Имя)
        Next
        Форма.Директория.SelectedPath = Папка
        Нажать(Форма.Поиск_в_папках)
        ' The default search lists only the files of the top folder, not its subfolders.
        Assert.Equal({"a.txt", "b.doc", "readme", "report1.txt"}, Имена())
        Форма.Расширения.Text = "*.txt"
        Форма.MenuItem23.PerformClick()
        Assert.Equal({"a.txt", "c.txt", "report1.txt", "report2.txt"}, Имена())
        Форма.Название.Text = "report"
        Форма.MenuItem18.PerformClick()
        ' The name filter alone searches the top folder only; the next button adds the subfolders.
        Assert.Equal({"report1.txt"}, Имена())
        Нажать(Форма.По_названию_во_вложенных_папках)
        Assert.Equal({"report1.txt", "report2.txt"}, Имена())
        Assert.Contains(Path.Combine(Папка, "sub", "deep", "report2.txt"), Пути())
    End Sub

    <Fact>
    Public Sub Вверх_и_двойной_щелчок_по_папкам()
        ' Layout: x/y/f.txt, x/g.txt, x/z/h.txt and an empty folder x/z/w.
        Dim f As String = Файл("x/y/f.txt", "f")
        Файл("x/g.txt", "g")
        Файл("x/z/h.txt", "h")
        Directory.CreateDirectory(Path.Combine(Папка, "x", "z", "w"))
        Бросить(Форма.Выбор_файлов, f)
        Нажать(Форма.Вверх)
        ' Вверх from f.txt shows the folder above its own: the file and both subfolders of x.
        Assert.Equal({"g.txt", "y", "z"}, Имена())
        Assert.Equal(Path.Combine(Папка, "x"), Форма.Отображение.Text)
        Форма.Выбор_файлов.Items(1).Selected = True
        Форма.Выбор_файлов.Items(2).Selected = True
        Вызвать(Форма.Выбор_файлов, "OnDoubleClick", EventArgs.Empty)
        ' Double-clicking two selected folders shows the contents of both together.
        Assert.Equal({"f.txt", "h.txt", "w"}, Имена())
        'Папка без файлов, только с подпапками
        Нажать(Форма.Вверх)
        Нажать(Форма.Вверх)
        ' Папка holds no files, only the work and x folders.
        Assert.Equal({"work", "x"}, Имена())
        Assert.Equal(Папка, Форма.Отображение.Text)
        'До корня и ещё раз вверх
        For Each Часть As String In Папка.Split(Path.DirectorySeparatorChar)
            Нажать(Форма.Вверх)
        Next
        Assert.Equal(Path.GetPathRoot(Папка), Форма.Отображение.Text)
    End Sub

    <Fact>
    Public Sub Очистка_и_удаление_из_списка()
        Бросить(Форма.Выбор_файлов, Файл("a.txt", "a"), Файл("b.txt", "b"), Файл("c.txt", "c"))
        Форма.Выбор_файлов.Items(1).Selected = True
        Нажать(Форма.Удалить)
        ' Only the selected middle item is removed, from both lists.
        Assert.Equal({Path.Combine(Папка, "a.txt"), Path.Combine(Папка, "c.txt")}, Пути())
        Assert.Equal({"a.txt", "c.txt"}, Имена())
        Форма.MenuItem9.PerformClick()
        Assert.Empty(Пути())
        Assert.Empty(Имена())
    End Sub

    <Fact>
    Public Sub Виды_списка()
        Нажать(Форма.Крупные_значки)
        Assert.Equal(View.LargeIcon, Форма.Выбор_файлов.View)
        Форма.MenuItem13.PerformClick()
        Assert.Equal(View.SmallIcon, Форма.Выбор_файлов.View)
        Нажать(Форма.Список)
        Assert.Equal(View.List, Форма.Выбор_файлов.View)
        Форма.MenuItem15.PerformClick()
        Assert.Equal(View.Details, Форма.Выбор_файлов.View)
    End Sub

    <Fact>
    Public Sub Шрифт_цвет_классический_вид_и_прозрачность()
        Форма.Выбор_шрифта.Font = New Font(FontFamily.GenericMonospace, 14)
        Нажать(Форма.Шрифт)
        Assert.Equal(14, Форма.Выбор_файлов.Font.Size)
        Форма.Выбор_цвета.Color = Color.Red
        Форма.Цвет.PerformClick()
        ' Compared as ARGB values, since a named color and the same unnamed color are not Equal.
        Assert.Equal(Color.Red.ToArgb(), Форма.BackColor.ToArgb())
        Форма.MenuItem20.PerformClick()
        Assert.Equal(SystemColors.Control, Форма.BackColor)
        Форма.Прозрачность.Value = 9
        Вызвать(Форма.Прозрачность, "OnScroll", EventArgs.Empty)
        ' Trackbar value 9 must give an opacity of 0.6, to two decimal places.
        Assert.Equal(0.6, Форма.Opacity, 2)
    End Sub

    <Fact>
    Public Sub Выбранные_байты_и_путь_по_щелчку()
        Dim a As String = Файл("a.txt", "abc"), b As String = Файл("b.doc", "hello")
        Бросить(Форма.Выбор_файлов, a, b)
        Выделить_все()
        ' 3 + 5 = 8 bytes for the two selected files.
        Assert.Equal("Selected 8 bytes", Форма.Выбрано.Text)
        Вызвать(Форма.Выбор_файлов, "OnClick", EventArgs.Empty)
        Assert.Equal(b, Форма.Отображение.Text)
    End Sub

    'Mono запускает просмотрщик справки из MONO_HELP_VIEWER: touch создаёт файл с именем, которое ему передано
    <Fact>
    Public Sub Справка_открывает_Help_chm()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "touch")
        Нажать(Форма.Справка)
        ' The viewer runs as a separate process, so the file is awaited for up to five seconds.
        Assert.True(SpinWait.SpinUntil(Function() File.Exists("Help.chm"), 5000))
        ' Deleted so the second check sees a file created by the menu item.
        File.Delete("Help.chm")
        Форма.Вызов_справки.PerformClick()
        Assert.True(SpinWait.SpinUntil(Function() File.Exists("Help.chm"), 5000))
    End Sub

End Class
