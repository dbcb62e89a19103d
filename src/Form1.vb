Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Management

''' <summary>
''' Main window of a file encryption tool. The ListView Выбор_файлов and the list Список_файлов are
''' kept in step: the handlers that fill the view add the ListView item and the full path in the
''' same order. The path for a selected item is therefore read as
''' Список_файлов.Items(Выбор_файлов.SelectedIndices(i)). Encryption and decryption go through the
''' single Enc object, and the shared path fields plus Транспортировка carry each file's original
''' location around those calls.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Код, автоматически создаваемый конструктором форм Windows "

    ''' <summary>
    ''' Builds the designer controls through InitializeComponent. The list columns, system icons and
    ''' start checks are set up later in the Load handler Защита_файлов_Load, which relies on these
    ''' controls already existing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Этот вызов является обязательным для конструктора форм Windows.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Declared WithEvents so that the Handles Enc.Простое_сообщение and Handles
    ''' Enc.Сообщение_об_ошибке clauses near the end of the class can bind. This one instance serves
    ''' every encrypt, decrypt and password call on the form.
    ''' </summary>
    Private WithEvents Enc As Пароль = New Пароль
    ''' <summary>
    ''' Caption for most of the message boxes below. Some calls pass the literal "Message" or
    ''' "Сообщение" instead, so changing this constant alone does not change every caption.
    ''' </summary>
    Private Const Заголовок = "Message"
    ''' <summary>
    ''' Reassigned by the open dialog, the list drop, the selection handler and the drop panels. The
    ''' search and folder handlers store whatever it last held into each new item's Tag, so its
    ''' value at any moment depends on which of those events ran last.
    ''' </summary>
    Public Имя_файла As FileInfo
    Public Название_файла As FileInfo
    ''' <summary>
    ''' Shared; set to the full path of the file about to be encrypted or decrypted just before the
    ''' Enc call, so during that call it names the file being processed.
    ''' </summary>
    Public Shared Путь_файла As String
    Public Shared Пароль_папки As String
    ''' <summary>
    ''' Shared FileInfo for a file's original location. Its Name, the bare file name, is used as a
    ''' path relative to the current working directory, and its FullName as the original path.
    ''' Транспортировка reads both, so this field must be assigned before that call.
    ''' </summary>
    Public Shared Относительный_путь_файла As FileInfo
    ''' <summary>
    ''' Windows path length limit; it sizes the fixed display-name buffer in SHFILEINFO so that
    ''' Marshal.SizeOf gives the size SHGetFileInfoA expects.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260
    Private Шиф As Шифрование
    ''' <summary>
    ''' Total length in bytes of the selected files. It is reset and recomputed on each selection
    ''' change and shown in the Выбрано label.
    ''' </summary>
    Public Сумма As Long
    ''' <summary>
    ''' Reused in Load: it first holds the stored password setting, then the start-counter text.
    ''' Form1_Closed reads the counter text exactly as Load left it, so nothing between Load and
    ''' close may overwrite this field.
    ''' </summary>
    Private Строка As String
    ''' <summary>
    ''' Start counter parsed from the saved setting in Load; Form1_Closed recomputes the same number
    ''' from Строка when it saves.
    ''' </summary>
    Private Индекс As Integer

#Region "Объявления"

    ' Объявления, объвление структур
    Public Директория1 As String
    Private Фильтр As String = "*.*"
    ''' <summary>
    ''' Managed copy of the shell's SHFILEINFO record for the ANSI entry point. Both strings are
    ''' marshalled ByValTStr with fixed sizes (MAX_PATH and 80), so the structure has a fixed
    ''' length. Callers pass Marshal.SizeOf(shfi) as cbFileInfo so the shell knows how much it may
    ''' write.
    ''' </summary>
    Public Structure SHFILEINFO
        Dim hIcon As Integer ' Дескриптор значка.
        Dim iIcon As Integer ' Индекс значка в списке системных изображений.
        Dim dwAttributes As Integer ' Системные атрибуты.
        <VBFixedString(MAX_PATH), MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Dim szDisplayName As String ' Диалоговое имя.
        <VBFixedString(80), MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim szTypeName As String ' Имя типа.
    End Structure

    ''' <summary>
    ''' Flag bits for SHGetFileInfo, combined with Or. The fill code uses SYSICONINDEX Or SMALLICON,
    ''' &amp;H4000 Or &amp;H1 = &amp;H4001. That asks for the index of the file's icon in the small
    ''' system image list, which comes back in iIcon.
    ''' </summary>
    Enum SHGFI As Integer
        ICON = &H100 ' Необходимо получить значок.
        LARGEICON = &H0 ' Необходимо получить большой значок.
        SELECTED = &H10000 ' Показать состояние "выделенный".
        SMALLICON = &H1 ' Необходимо получить малый значок.
        SYSICONINDEX = &H4000 ' Необходимо получить индекс системного значка.
    End Enum
    ' Индекс в списке изображений.
    Private inSysIMageList(2) As Int32

    ' Загрузить системные значки в список изображений.
    Public Sub StartListViewIcons()
        ' Загрузить значки для списка изображений и сохранить индекс списка изображений.    
        Dim shfi As SHFILEINFO
        ' Pass 0 uses the large-icon flag (value 0) and pass 1 the small-icon flag (value 1), so i
        ' serves both as the shell flag and as the ListView image-list slot (0 normal, 1 small).
        ' The columns are cleared and added again on each pass, which leaves exactly one set of
        ' five columns afterwards.
        For i As Int16 = 0 To 1
            'Создание столбцов
            Выбор_файлов.Columns.Clear()
            Выбор_файлов.Columns.Add("File Name", 100, HorizontalAlignment.Left)
            Выбор_файлов.Columns.Add("Extension", 100, HorizontalAlignment.Left)
            Выбор_файлов.Columns.Add("Length", 100, HorizontalAlignment.Left)
            Выбор_файлов.Columns.Add("Creation time", 100, HorizontalAlignment.Left)
            Выбор_файлов.Columns.Add("Attributes", 100, HorizontalAlignment.Left)
            ' With SYSICONINDEX set, SHGetFileInfo returns the handle of the system image list
            ' itself rather than a success value; that handle is kept in inSysIMageList(i).
            inSysIMageList(i) = SHGetFileInfo("", 0, shfi, Marshal.SizeOf(shfi), SHGFI.SYSICONINDEX Or i)
            ' Attaches the shared system image list to the ListView. Because of this, the iIcon
            ' index returned for any file can be passed straight to Items.Add as the image index.
            ' If this call is skipped, the items show no icons.
            SendMessage(Выбор_файлов.Handle, LVM_SETIMAGELIST, i, inSysIMageList(i))
        Next i
    End Sub

    ' Объявление всех элементов с помощью типа ListViewItem, используя 
    ' функцию SHGetFileInfo для получения нужного значка.
    Public Sub FillFiles()
        Dim Файл As System.IO.FileInfo
        ' Follows the same per-item sequence as the toolbar and menu fill code: get the icon
        ' index, add the item with its name and index, then add subitems in column order
        ' Extension, Length, Creation time, Attributes.
        Dim shfi As New SHFILEINFO
        ' Размер структуры в байтах.
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        ' Флаги, определяющие требуемую информацию.
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        ' Отключение обновления элемента управления.
        Выбор_файлов.BeginUpdate()
        ' Очистка элемента управления.
        Выбор_файлов.Items.Clear()
        'Узнаем информацию о файле, включая значок 
        'ассоциации, системный атрибут, диалоговое имя или имя типа
        SHGetFileInfo(Файл.FullName, 0, shfi, cbFileInfo, flags)
        ' Задать информацию об элементе.
        Dim Элемент As ListViewItem
        Элемент = Выбор_файлов.Items.Add(Файл.Name, shfi.iIcon)
        ' Присвоение элементу связанных данных.
        Элемент.Tag = Файл.FullName
        ' Период обращения к файлу.
        Элемент.SubItems.Add(Файл.Extension)
        Элемент.SubItems.Add(CStr(Файл.Length))
        Элемент.SubItems.Add(Файл.CreationTime.ToString())
        Элемент.SubItems.Add(Файл.Attributes.ToString())
        ' Повторное включение обновления элемента управления.
        Выбор_файлов.EndUpdate()
    End Sub

#End Region

#Region "Отображение файлов в папках"

    ''' <summary>
    ''' Ansi declaration bound to SHGetFileInfoA, so Путь and the ByValTStr fields of SHFILEINFO are
    ''' marshalled as ANSI strings. psfi is ByRef because the shell fills it. Only
    ''' StartListViewIcons uses the return value; every other caller reads psfi.iIcon.
    ''' </summary>
    Public Declare Ansi Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfoA" (ByVal Путь As String, _
 ByVal Атрибуты_файлов As Integer, ByRef psfi As SHFILEINFO, _
 ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As Integer

    Public Declare Ansi Function DestroyIcon Lib "user32.dll" (ByVal hIcon As Int32) As Int32

    ''' <summary>
    ''' Used here only to send LVM_SETIMAGELIST; lParam carries the image-list handle returned by
    ''' SHGetFileInfo.
    ''' </summary>
    Public Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32

    Public Const LVM_FIRST As Long = &H1000
    ''' <summary>
    ''' LVM_FIRST + 3 = &amp;H1000 + 3 = &amp;H1003, the ListView message that assigns an image
    ''' list; wParam selects which slot receives it.
    ''' </summary>
    Public Const LVM_SETIMAGELIST As Long = LVM_FIRST + 3


#End Region

    ''' <summary>
    ''' Single handler for every toolbar button. Each block tests e.Button by reference against one
    ''' named button, so a click runs only the block for that button. The blocks mirror the menu
    ''' handlers further down, so a change to one action usually has to be repeated in both places.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

#Region "Функции сплит-кнопки Открыть"

        'щелчок на кнопке Открыть
        If e.Button Is Открыть Then
            Выбор_файлов.Columns.Clear()
            Список_файлов.Items.Clear()
            Выбор_файлов.Items.Clear()
            Столбцы()
            ' One structure is reused for every file, and only its iIcon field is read after each
            ' call.
            Dim shfi As New SHFILEINFO
            'Размер структуры в байтах.
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            'Флаги, определяющие требуемую информацию.
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            ' Nothing happens unless the dialog returns OK. FileNames holds every selected path,
            ' and the first assignment from FileName is overwritten on the first pass of the loop.
            If Открыть_файл.ShowDialog = DialogResult.OK Then
                Имя_файла = New FileInfo(Открыть_файл.FileName)
                ' Each path adds one ListView item and one Список_файлов entry. Both adds happen
                ' before Length and CreationTime are read, so if those throw, the two lists still
                ' have the same count and stay aligned by index.
                For I As Integer = 0 To Открыть_файл.FileNames.Length - 1
                    Try
                        Имя_файла = New FileInfo(Открыть_файл.FileNames(I))
                        SHGetFileInfo(Имя_файла.FullName, 0, shfi, cbFileInfo, flags)
                        'Задать информацию об элементе.
                        Dim Элемент As ListViewItem
                        Элемент = Выбор_файлов.Items.Add(Имя_файла.Name, shfi.iIcon)
                        'Присвоение элементу связанных данных.
                        Элемент.Tag = Имя_файла.FullName
                        Список_файлов.Items.Add(Имя_файла.FullName)
                        'Период обращения к файлу.
                        Элемент.SubItems.Add(Имя_файла.Extension)
                        Элемент.SubItems.Add(CStr(Имя_файла.Length))
                        Элемент.SubItems.Add(Имя_файла.CreationTime.ToString())
                        Элемент.SubItems.Add(Имя_файла.Attributes.ToString())
                    Catch ex As Exception
                        ' A failure stops the import of the remaining selected files; items
                        ' already added stay in the list.
                        Exit For
                    End Try
                Next
            End If
        End If

#End Region

#Region "Функции сплит-кнопки Шифровать"

        ' Encrypts each selected file in turn, moves it back to its original path, and removes it
        ' from both lists once done.
        If e.Button Is Шифрование Then
            Try
                ' With nothing selected, SelectedItems(0) throws, and the Catch shows the prompt
                ' and leaves. If the first item's text is empty, the If is false, yet control
                ' still falls through to label m. Only an empty selection is rejected.
                If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m
            Catch ex As Exception
                MessageBox.Show("Select file or files for encrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End Try
m:
            Try
                For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
                    If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                    Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                    Относительный_путь_файла = New FileInfo(Путь_файла)
                    ' Receives the trimmed full path. Транспортировка then moves the file named
                    ' Относительный_путь_файла.Name in the current working directory to the
                    ' original full path, which is why both shared fields are set first.
                    ' Список_файлов is trimmed before the ListView because its index comes from
                    ' SelectedIndices(I), which must be read while that ListView item still
                    ' exists.
                    Enc.Шифровать_файл(Trim(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))))
                    Транспортировка()
                    Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                    Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                    I = I - 1
                Next
            Catch ex As Exception
                ' Any exception ends the whole batch and shows the exception text. Files handled
                ' before it stay processed and out of the lists, and the completion message is
                ' skipped.
                MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
                Exit Sub
            End Try
            MsgBox("Encryption complete.", MsgBoxStyle.Information, "Message")
        End If

#End Region

#Region "Функции сплит-кнопки Расшифровать"

        'щелчок на стандартной кнопке Расшифровка
        If e.Button Is Расшифровка Then
            Try
                ' Same empty-selection guard as the encrypt block: only an empty selection is
                ' turned away.
                If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m1
            Catch ex As Exception
                MessageBox.Show("Select file or files for decrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End Try
m1:
            Try
                For I As Integer = 0 To Выбор_файлов.SelectedItems.Count
                    If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                    ' This local File hides System.IO.File for the rest of the block.
                    Dim File As New FileInfo(Список_файлов.Items(Выбор_файлов.SelectedIndices(I)))
                    Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                    Относительный_путь_файла = New FileInfo(Путь_файла)
                    ' Moves the file into the current working directory under its bare name before
                    ' decrypting, so Расшифровать_файл is given only that name. If a file of that
                    ' name already exists there, MoveTo throws and the Catch below ends the batch.
                    ' No Транспортировка call follows in this block.
                    File.MoveTo(Относительный_путь_файла.Name)
                    Enc.Расшифровать_файл(Trim(File.Name))
                    Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                    Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                    I = I - 1
                Next
            Catch ex As Exception
                ' Any exception ends the batch with its message, and the completion message is
                ' skipped.
                MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
                Exit Sub
            End Try
            MsgBox("Decryption complete.", MsgBoxStyle.Information, "Message")
        End If

#End Region

#Region "Функции сплит-кнопки Поиск в папках"

        'щелчок на стандартной кнопке Поиск в папках
        If e.Button Is Поиск_в_папках Then
            Выбор_файлов.Columns.Clear()
            Выбор_файлов.Items.Clear()
            Список_файлов.Items.Clear()
            Столбцы()
            Dim shfi As New SHFILEINFO
            'Размер структуры в байтах.
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            'Флаги, определяющие требуемую информацию.
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            ' Searches only the chosen folder (second argument False) for files matching the mask
            ' typed or picked in Расширения, for example "*.txt". The list is rebuilt from scratch
            ' from s.Matches.
            If Директория.ShowDialog = DialogResult.OK Then
                Dim s As New Поиск(Расширения.Text)
                'Параметрами являются имя папки и переключатель, 
                'определяющий просмотр подкаталогов.
                s.Search(Директория.SelectedPath, False)
                Dim File As FileInfo
                For Each File In s.Matches
                    Try
                        SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                        'Задать информацию об элементе.
                        Dim Элемент As ListViewItem
                        Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                        'Присвоение элементу связанных данных.
                        Элемент.Tag = Имя_файла
                        Список_файлов.Items.Add(File.FullName)
                        'Период обращения к файлу.
                        Элемент.SubItems.Add(File.Extension)
                        Элемент.SubItems.Add(CStr(File.Length))
                        Элемент.SubItems.Add(File.CreationTime.ToString())
                        Элемент.SubItems.Add(File.Attributes.ToString())
                    Catch ex As Exception
                        ' A failing file stops the rest of the results from being listed.
                        Exit For
                    End Try
                Next File
            End If
        End If

#End Region

#Region "Функции сплит-кнопки Поиск во вложенных папках"

        'щелчок на стандартной кнопке Поиск во вложенных папках
        If e.Button Is Во_вложенных_папках Then
            Выбор_файлов.Columns.Clear()
            Выбор_файлов.Items.Clear()
            Список_файлов.Items.Clear()
            Столбцы()
            Dim shfi As New SHFILEINFO
            'Размер структуры в байтах.
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            'Флаги, определяющие требуемую информацию.
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            ' Same as the folder search above, but Search is called with True so subfolders are
            ' searched as well.
            If Директория.ShowDialog = DialogResult.OK Then
                Dim s As New Поиск(Расширения.Text)
                'Параметрами являются имя папки и переключатель, 
                'определяющий просмотр подкаталогов.
                s.Search(Директория.SelectedPath, True)
                Dim File As FileInfo
                For Each File In s.Matches
                    Try
                        SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                        'Задать информацию об элементе.
                        Dim Элемент As ListViewItem
                        Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                        Элемент.Tag = Имя_файла
                        Список_файлов.Items.Add(File.FullName)
                        Элемент.SubItems.Add(File.Extension)
                        Элемент.SubItems.Add(CStr(File.Length))
                        Элемент.SubItems.Add(File.CreationTime.ToString())
                        Элемент.SubItems.Add(File.Attributes.ToString())
                    Catch ex As Exception
                        Exit For
                    End Try
                Next File
            End If
        End If

#End Region

#Region "Функции сплит-кнопки По названию"

        'щелчок на стандартной кнопке По названию
        If e.Button Is По_названию_в_папках Then
            Выбор_файлов.Columns.Clear()
            Выбор_файлов.Items.Clear()
            Список_файлов.Items.Clear()
            Столбцы()
            Dim shfi As New SHFILEINFO
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            If Директория.ShowDialog = DialogResult.OK Then
                ' The pattern is the name text followed by the mask. For example, "report" +
                ' "*.txt" gives "report*.txt". With no name typed, only the mask remains and this
                ' matches the plain folder search.
                Dim s As New Поиск(Название.Text + Расширения.Text)
                s.Search(Директория.SelectedPath, False)
                Dim File As FileInfo
                For Each File In s.Matches
                    Try
                        SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                        Dim Элемент As ListViewItem
                        Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                        Элемент.Tag = Имя_файла
                        Список_файлов.Items.Add(File.FullName)
                        Элемент.SubItems.Add(File.Extension)
                        Элемент.SubItems.Add(CStr(File.Length))
                        Элемент.SubItems.Add(File.CreationTime.ToString())
                        Элемент.SubItems.Add(File.Attributes.ToString())
                    Catch ex As Exception
                        Exit For
                    End Try
                Next File
            End If
        End If

#End Region

#Region "Функции сплит-кнопки По названию во вложенных папках"

        'щелчок на стандартной кнопке По названию во вложенных папках
        If e.Button Is По_названию_во_вложенных_папках Then
            Выбор_файлов.Columns.Clear()
            Выбор_файлов.Items.Clear()
            Список_файлов.Items.Clear()
            Столбцы()
            Dim shfi As New SHFILEINFO
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            If Директория.ShowDialog = DialogResult.OK Then
                ' Name-plus-mask pattern as above, searched with subfolders.
                Dim s As New Поиск(Название.Text + Расширения.Text)
                s.Search(Директория.SelectedPath, True)
                Dim File As FileInfo
                For Each File In s.Matches
                    Try
                        SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                        Dim Элемент As ListViewItem
                        Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                        Элемент.Tag = Имя_файла
                        Список_файлов.Items.Add(File.FullName)
                        Элемент.SubItems.Add(File.Extension)
                        Элемент.SubItems.Add(CStr(File.Length))
                        Элемент.SubItems.Add(File.CreationTime.ToString())
                        Элемент.SubItems.Add(File.Attributes.ToString())
                    Catch ex As Exception
                        Exit For
                    End Try
                Next File
            End If
        End If

#End Region

#Region "Функции сплит-кнопки Разделитель, Очистить, Удалить"

        'щелчок на кнопке Очистить
        If e.Button Is Очистить Then
            Выбор_файлов.Items.Clear()
            Список_файлов.Items.Clear()
        End If

        'щелчок на кнопке Вверх
        If e.Button Is Вверх Then
            Выбор_файлов.Columns.Clear()
            Столбцы() 'восстановление видимости
            ' Lists the parent of the folder that holds the first listed entry, first its files
            ' and then its subfolders.
            Dim b As FileInfo
            Try
                ' An empty list makes Items.Item(0) throw, and the button then does nothing.
                b = New FileInfo(Список_файлов.Items.Item(0))
            Catch ex As Exception
                Exit Sub
            End Try
            ' C wraps the entry's folder, so C.DirectoryName is one level up. With a first entry
            ' of C:\a\b\x.txt, b.DirectoryName is C:\a\b and C.DirectoryName is C:\a, which is
            ' what gets listed. With C:\x.txt the folder is C:\ and its DirectoryName is Nothing.
            Dim C As New FileInfo(b.DirectoryName)
            If C.DirectoryName Is Nothing Then Exit Sub 'корень диска: выше подниматься некуда
            Dim s As New Поиск("*.*") 'ищем в указанной папке
            ' Non-recursive search for all files; its results replace whatever the two lists held.
            s.Search(C.DirectoryName, False)
            Выбор_файлов.Items.Clear() 'очистка списка
            Список_файлов.Items.Clear()
            Dim shfi As New SHFILEINFO
            Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
            Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
            Dim Файл As FileInfo
            For Each Файл In s.Matches
                Try
                    'Узнаем информацию о файле, включая значок 
                    'ассоциации, системный атрибут, диалоговое имя или имя типа
                    SHGetFileInfo(Файл.FullName, 0, shfi, cbFileInfo, flags)
                    'Задать информацию об элементе.
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(Файл.Name, shfi.iIcon)
                    'Присвоение элементу связанных данных.
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(Файл.FullName)
                    'Период обращения к файлу.
                    Элемент.SubItems.Add(Файл.Extension)
                    Элемент.SubItems.Add(CStr(Файл.Length))
                    Элемент.SubItems.Add(Файл.CreationTime.ToString())
                    Элемент.SubItems.Add(Файл.Attributes.ToString())
                Catch ex As Exception
                    ' Stops listing files at the first failure, but the label update and the
                    ' folder loop below still run.
                    Exit For
                End Try
            Next Файл
            'Отображение папок
            Try
                Отображение.Text = C.DirectoryName
            Catch ex As Exception
                Exit Sub
            End Try
            Dim Directory As DirectoryInfo
            ' Folders are appended after the files. A DirectoryInfo has no Length, so its
            ' Extension is written into both the Extension and Length columns. A failing folder is
            ' skipped without stopping the loop.
            For Each Directory In s.Subfolders
                Try
                    'Узнаем информацию о файле, включая значок 
                    'ассоциации, системный атрибут, диалоговое имя или имя типа
                    SHGetFileInfo(Directory.FullName, 0, shfi, cbFileInfo, flags)
                    'Задать информацию об элементе.
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(Directory.Name, shfi.iIcon)
                    'Присвоение элементу связанных данных.
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(Directory.FullName)
                    'Период обращения к файлу.
                    Элемент.SubItems.Add(Directory.Extension)
                    Элемент.SubItems.Add(Directory.Extension)
                    Элемент.SubItems.Add(Directory.CreationTime.ToString())
                    Элемент.SubItems.Add(Directory.Attributes.ToString())
                Catch ex As Exception

                End Try
            Next Directory
        End If

        'Крупные значки
        If e.Button Is Крупные_значки Then
            Выбор_файлов.View = View.LargeIcon
        End If

        'Мелкие значки
        If e.Button Is Мелкие_значки Then
            Выбор_файлов.View = View.SmallIcon
        End If

        'Список
        If e.Button Is Список Then
            Выбор_файлов.View = View.List
        End If

        'Таблица
        If e.Button Is Таблица Then
            Выбор_файлов.View = View.Details
        End If

        'Шрифт
        If e.Button Is Шрифт Then
            ' The chosen font applies to the whole list; cancelling leaves the font unchanged.
            If Выбор_шрифта.ShowDialog() = DialogResult.OK Then
                Выбор_файлов.Font = Выбор_шрифта.Font
            End If
        End If

        'Удалить элемент из списка
        If e.Button Is Удалить Then
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
                Try
                    Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                    Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                    I = I - 1
                Catch ex As Exception
                End Try
            Next
        End If

        If e.Button Is Справка Then
            ' Opens the help file by relative name, as the Вызов_справки menu handler does.
            Help.ShowHelp(Me, "Help.chm")
        End If

#End Region

    End Sub

    ''' <summary>
    ''' The password button either starts creating a password or checks the typed one.
    ''' </summary>
    Private Sub ToolBar2_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar2.ButtonClick

        If e.Button Is Подтвердить_пароль Then
            ' When Enc reports that no password exists, the click goes to the two-step creation in
            ' Создать_пароль; otherwise the trimmed text is handed to Enc.Проверить_пароль.
            If Enc.DoesPasswordExist() = False Then
                Создать_пароль()
            Else
                Enc.Проверить_пароль(Trim(Пароль.Text))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Menu version of the toolbar Open block, with the same alignment rules between the ListView
    ''' and Список_файлов.
    ''' </summary>
    Private Sub Открыть1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Открыть1.Click

        'Щелчок на стандартной кнопке Открыть
        Выбор_файлов.Columns.Clear()
        Список_файлов.Items.Clear()
        Выбор_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Открыть_файл.ShowDialog = DialogResult.OK Then
            Имя_файла = New FileInfo(Открыть_файл.FileName)
            For I As Integer = 0 To Открыть_файл.FileNames.Length - 1
                Try
                    Имя_файла = New FileInfo(Открыть_файл.FileNames(I))
                    SHGetFileInfo(Имя_файла.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(Имя_файла.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла.FullName
                    Список_файлов.Items.Add(Имя_файла.FullName)
                    Элемент.SubItems.Add(Имя_файла.Extension)
                    Элемент.SubItems.Add(CStr(Имя_файла.Length))
                    Элемент.SubItems.Add(Имя_файла.CreationTime.ToString())
                    Элемент.SubItems.Add(Имя_файла.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the first selected entry that exists as a file with its associated program via
    ''' Process.Start. Folder entries fail File.Exists and are passed over.
    ''' </summary>
    Private Sub Просмотреть_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Просмотреть.Click

        For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
            If File.Exists(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))) Then
                System.Diagnostics.Process.Start(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I)))
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' End stops the whole program at once rather than only closing this form.
    ''' </summary>
    Private Sub Выход_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Выход.Click
        End
    End Sub

    ''' <summary>
    ''' Menu copy of the toolbar encrypt block, with the same guard, loop ending and removal order.
    ''' </summary>
    Private Sub Шифровать1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Шифровать1.Click
        Try
            If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m
        Catch ex As Exception
            MessageBox.Show("Select file or files for encrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End Try
m:
        Try
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
                If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                Относительный_путь_файла = New FileInfo(Путь_файла)
                Enc.Шифровать_файл(Trim(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))))
                Транспортировка()
                Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                I = I - 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Encryption complete.", MsgBoxStyle.Information, "Message")
    End Sub

    ''' <summary>
    ''' Menu copy of the toolbar decrypt block; each file is moved into the working directory before
    ''' it is decrypted.
    ''' </summary>
    Private Sub Расшифровать1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Расшифровать1.Click
        Try
            If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m
        Catch ex As Exception
            MessageBox.Show("Select file or files for decrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End Try
m:
        Try
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count
                If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                Dim File As New FileInfo(Список_файлов.Items(Выбор_файлов.SelectedIndices(I)))
                Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                Относительный_путь_файла = New FileInfo(Путь_файла)
                File.MoveTo(Относительный_путь_файла.Name)
                Enc.Расшифровать_файл(Trim(File.Name))
                Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                I = I - 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Decryption complete.", MsgBoxStyle.Information, "Message")
    End Sub

    ''' <summary>
    ''' Menu copy of the toolbar folder search: non-recursive, using the mask from Расширения.
    ''' </summary>
    Private Sub В_папках_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles В_папках.Click
        'Щелчок на стандартной кнопке Поиск в папках
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Расширения.Text)
            s.Search(Директория.SelectedPath, False)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' Bound to MenuItem23 through Handles, not by its name. Performs a recursive search with the
    ''' Расширения mask.
    ''' </summary>
    Private Sub В_подпапках_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click

        'Щелчок на стандартной кнопке Поиск во вложенных папках
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Расширения.Text)
            s.Search(Директория.SelectedPath, True)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If
    End Sub

    ''' <summary>
    ''' Handles MenuItem21 and performs a non-recursive search with the name-plus-mask pattern.
    ''' </summary>
    Private Sub По_названию_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click

        'Щелчок на стандартной кнопке по названию
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Название.Text + Расширения.Text)
            s.Search(Директория.SelectedPath, False)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' Handles MenuItem22 and performs a recursive search with the name-plus-mask pattern.
    ''' </summary>
    Private Sub По_названию_в_подкаталогах_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click

        'Щелчок на стандартной кнопке по названию
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Название.Text + Расширения.Text)
            s.Search(Директория.SelectedPath, True)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' The track bar Прозрачность gets the same color as the form so that it matches the new
    ''' background.
    ''' </summary>
    Private Sub Цвет_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Цвет.Click
        If Выбор_цвета.ShowDialog() = DialogResult.OK Then
            BackColor = Выбор_цвета.Color
            Прозрачность.BackColor = Выбор_цвета.Color
        End If
    End Sub

    Private Sub Шрифт1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Шрифт1.Click
        If Выбор_шрифта.ShowDialog() = DialogResult.OK Then
            Выбор_файлов.Font = Выбор_шрифта.Font
        End If
    End Sub

    ''' <summary>
    ''' Restores the default system control color on both the form and the track bar.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        BackColor = SystemColors.Control
        Прозрачность.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Same help call as the toolbar Справка button.
    ''' </summary>
    Private Sub Вызов_справки_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Вызов_справки.Click
        Help.ShowHelp(Me, "Help.chm")
    End Sub

    ''' <summary>
    ''' Same font dialog as the toolbar Шрифт button and Шрифт1.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        If Выбор_шрифта.ShowDialog() = DialogResult.OK Then
            Выбор_файлов.Font = Выбор_шрифта.Font
        End If
    End Sub

    ''' <summary>
    ''' Context-menu copy of the encrypt block, with the same guard, loop ending and removal order.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Try
            If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m
        Catch ex As Exception
            MessageBox.Show("Select file or files for encrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End Try
m:
        Try
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
                If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                Относительный_путь_файла = New FileInfo(Путь_файла)
                Enc.Шифровать_файл(Trim(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))))
                Транспортировка()
                Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                I = I - 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Encryption complete.", MsgBoxStyle.Information, "Message")
    End Sub

    ''' <summary>
    ''' Context-menu copy of the decrypt block, including the move into the working directory.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Try
            If Выбор_файлов.SelectedItems(0).Text <> "" Then GoTo m
        Catch ex As Exception
            MessageBox.Show("Select file or files for decrypt.", "Message", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End Try
m:
        Try
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count
                If Выбор_файлов.SelectedItems.Count = 0 Then Exit For
                Dim File As New FileInfo(Список_файлов.Items(Выбор_файлов.SelectedIndices(I)))
                Путь_файла = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
                Относительный_путь_файла = New FileInfo(Путь_файла)
                File.MoveTo(Относительный_путь_файла.Name)
                Enc.Расшифровать_файл(Trim(File.Name))
                Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                I = I - 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Decryption complete", MsgBoxStyle.Information, "Message")
    End Sub

    ''' <summary>
    ''' Both lists are cleared together so their indices stay matched.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        For I As Integer = 0 To Выбор_файлов.SelectedItems.Count
            Try
                Список_файлов.Items.RemoveAt(Выбор_файлов.SelectedIndices(I))
                Выбор_файлов.Items.Remove(Выбор_файлов.SelectedItems(I))
                I = I - 1
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Context-menu folder search, non-recursive, using the Расширения mask.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click

        'Щелчок на контекстном меню Поиск в папках
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Расширения.Text)
            s.Search(Директория.SelectedPath, False)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' Context-menu folder search with subfolders, using the Расширения mask.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click

        'Щелчок на контекстном меню Поиск в папках
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Расширения.Text)
            s.Search(Директория.SelectedPath, True)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                 Exit For
                End Try
            Next File
        End If
    End Sub

    ''' <summary>
    ''' Context-menu search with the name-plus-mask pattern, chosen folder only.
    ''' </summary>
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click

        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Название.Text + Расширения.Text)
            s.Search(Директория.SelectedPath, False)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' Context-menu search with the name-plus-mask pattern, including subfolders.
    ''' </summary>
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click

        'Щелчок на стандартной кнопке по названию
        Выбор_файлов.Columns.Clear()
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        If Директория.ShowDialog = DialogResult.OK Then
            Dim s As New Поиск(Название.Text + Расширения.Text)
            s.Search(Директория.SelectedPath, True)
            Dim File As FileInfo
            For Each File In s.Matches
                Try
                    SHGetFileInfo(File.FullName, 0, shfi, cbFileInfo, flags)
                    Dim Элемент As ListViewItem
                    Элемент = Выбор_файлов.Items.Add(File.Name, shfi.iIcon)
                    Элемент.Tag = Имя_файла
                    Список_файлов.Items.Add(File.FullName)
                    Элемент.SubItems.Add(File.Extension)
                    Элемент.SubItems.Add(CStr(File.Length))
                    Элемент.SubItems.Add(File.CreationTime.ToString())
                    Элемент.SubItems.Add(File.Attributes.ToString())
                Catch ex As Exception
                    Exit For
                End Try
            Next File
        End If

    End Sub

    ''' <summary>
    ''' These four view items mirror the toolbar view buttons; of the four views, only Details shows
    ''' the subitem columns.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Выбор_файлов.View = View.LargeIcon
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Выбор_файлов.View = View.SmallIcon
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Выбор_файлов.View = View.List
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Выбор_файлов.View = View.Details
    End Sub

    'Создание столбцов списка файлов
    Public Sub Столбцы()
        Выбор_файлов.Columns.Add("File Name", 100, HorizontalAlignment.Left)
        Выбор_файлов.Columns.Add("Extension", 70, HorizontalAlignment.Left)
        Выбор_файлов.Columns.Add("Length", 100, HorizontalAlignment.Left)
        Выбор_файлов.Columns.Add("Creation time", 100, HorizontalAlignment.Left)
        Выбор_файлов.Columns.Add("Attributes", 100, HorizontalAlignment.Left)
    End Sub

    'Создание пароля в два шага: ввод и подтверждение
    Public Sub Создать_пароль()
        ' Static, so the step reached survives between clicks: False means the next click is the
        ' first entry, and True means it is the confirmation.
        Static Подтверждение As Boolean = False
        If Подтверждение = False Then
            ' Only when Enc accepts the first entry is the box cleared and the next click treated
            ' as confirmation; on rejection the flag stays False.
            If Enc.Создание_нового_пароля_первая_попытка(Trim(Пароль.Text)) Then
                MsgBox("Confirm password", MsgBoxStyle.Information, Заголовок)
                Пароль.Text = ""
                Подтверждение = True
                Пароль.Focus()
            End If
        Else
            ' A matching confirmation clears the box but leaves the flag True, so a later call
            ' goes straight to the confirmation step. A mismatch resets the flag so the user
            ' starts again from the first entry.
            If Enc.Создание_нового_пароля_вторая_попытка(Trim(Пароль.Text)) Then
                Пароль.Text = ""
            Else
                Подтверждение = False
            End If
        End If
    End Sub

    'Перемещение обработанного файла на его прежнее место
    Public Sub Транспортировка()
        ' A FileInfo built from the bare Name resolves against the current working directory, so
        ' this moves that file back to the original FullName. MoveTo throws if the source is
        ' missing or the destination exists; each caller runs it inside a Try and stops its batch.
        Dim Файл As New FileInfo(Относительный_путь_файла.Name)
        Файл.MoveTo(Относительный_путь_файла.FullName)
    End Sub

    ''' <summary>
    ''' Shows Enc's plain messages with the form's caption.
    ''' </summary>
    Private Sub Просто_сообщение(ByVal Сообщение As String) Handles Enc.Простое_сообщение
        MessageBox.Show(Сообщение, Заголовок, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Error messages from Enc also use the Information icon, so both event kinds look alike to the
    ''' user.
    ''' </summary>
    Private Sub Ошибочное_сообщение(ByVal Сообщение As String) Handles Enc.Сообщение_об_ошибке
        MessageBox.Show(Сообщение, Заголовок, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Encrypts each dropped file by its full path, then Транспортировка moves the file of that
    ''' bare name from the working directory back to the original path. Dropped files are not added
    ''' to the lists.
    ''' </summary>
    Private Sub Панель_шифрования_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Панель_шифрования.DragDrop
        Dim Объект As Object
        Try
            For I As Integer = 0 To 100000
                If I = e.Data.GetData(DataFormats.FileDrop).Length Then Exit For
                Объект = e.Data.GetData(DataFormats.FileDrop).GetValue(I)
                Имя_файла = New FileInfo(Объект)
                Путь_файла = Имя_файла.FullName
                Относительный_путь_файла = New FileInfo(Путь_файла)
                ' Both shared path fields are set just above because Транспортировка reads them
                ' right after this call.
                Enc.Шифровать_файл(Trim(Имя_файла.FullName))
                Транспортировка()
            Next
        Catch ex As Exception
            ' One failure stops the rest of the drop; earlier files stay processed.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Encryption complete", MsgBoxStyle.Information, Заголовок)
    End Sub

    ''' <summary>
    ''' Accepts only file drops. For anything else the effect stays None and DragDrop is not raised.
    ''' </summary>
    Private Sub Панель_шифрования_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Панель_шифрования.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Each dropped file is moved into the current working directory under its bare name and
    ''' decrypted by that name, as in the list-based decrypt. No Транспортировка call follows.
    ''' </summary>
    Private Sub Панель_расшифровки_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Панель_расшифровки.DragDrop
        Dim Файл As FileInfo
        Dim Объект As Object
        Try
            For I As Integer = 0 To 100000
                If I = e.Data.GetData(DataFormats.FileDrop).Length Then Exit For
                Объект = e.Data.GetData(DataFormats.FileDrop).GetValue(I)
                Имя_файла = New FileInfo(Объект)
                Файл = New FileInfo(Имя_файла.FullName)
                Путь_файла = Имя_файла.FullName
                Относительный_путь_файла = New FileInfo(Путь_файла)
                Файл.MoveTo(Относительный_путь_файла.Name)
                ' The bare name now refers to the moved copy in the working directory.
                Enc.Расшифровать_файл(Trim(Файл.Name))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Заголовок)
            Exit Sub
        End Try
        MsgBox("Decryption complete", MsgBoxStyle.Information, Заголовок)
    End Sub

    Private Sub Панель_расшифровки_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Панель_расшифровки.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Защита_файлов_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Строка = GetSetting("Power Encrypt", "Lock", "Password", "")
        ' GetSetting returns the default passed when no password is stored, so with AndAlso the
        ' prompt appears only once a password exists. The typed text is compared with the stored
        ' value through Шифрование.Совпадает, and a mismatch ends the program before the window
        ' shows.
        If Строка <> "" AndAlso Not Power_Encrypt_trial_Eng.Шифрование.Совпадает(InputBox("Set the password", "Password", ""), Строка) Then
            MsgBox("Passwords do not match", MsgBoxStyle.Critical, Заголовок)
            End
        End If
        Строка = GetSetting("Power Encrypt", "Lock", "Check First", "")
        ' Start counter. On the first run nothing is stored and the saved value stays empty;
        ' Form1_Closed then writes "1". On later runs Load adds one and saves, and Form1_Closed
        ' also writes CInt(Строка) + 1 from the value read here, so both store the same number.
        ' For example, reading "2" gives 3 in Load and 3 again on close.
        If Строка = "" Then
            SaveSetting("Power Encrypt", "Lock", "Check First", Строка)
            MsgBox("Start  1", MsgBoxStyle.Information, Заголовок)
        Else
            Индекс = CInt(Строка)
            Индекс = Индекс + 1
            ' Runs 1 to 30 are allowed. The run that would make the counter 31 shows the message
            ' and ends before saving, so the stored counter stays at 30.
            If Индекс > 30 Then
                MsgBox("You have made more than 30 start. If you want to buy this program, go to http://www.vendor.example/eng/", MsgBoxStyle.Information, Заголовок)
                End
            End If
            SaveSetting("Power Encrypt", "Lock", "Check First", CStr(Индекс))
            ' Remaining starts are 30 minus the counter; for example, counter 2 shows "Start 2
            ' remained 28".
            MsgBox("Start  " & CStr(Индекс) & " remained " & CStr(CDbl("30") - Индекс), MsgBoxStyle.Information, "Сообщение")
        End If
        Прозрачность.Value = Прозрачность.Maximum
        Выбрано.Text = "Selected " & CStr(Сумма) & " bytes"
        ' Must run before any list is filled, so the iIcon indices from later SHGetFileInfo calls
        ' refer to the image lists it attaches.
        StartListViewIcons()
        ' Seventeen masks at indices 0 to 16. The loop bound below is hard-coded, so adding a mask
        ' means raising the bound too.
        Dim Маски() As String = {"*.*", "*.ani", "*.avi", "*.bmp", "*.doc", "*.gif", "*.htm", "*.html", "*.ico", "*.jpg", "*.mp3", "*.mpeg", "*.rar", "*.sys", "*.tif", "*.txt", "*.zip"}
        For I As Integer = 0 To 16
            Расширения.Items.Add(Маски(I))
        Next
    End Sub

    ''' <summary>
    ''' Adds dropped files to the list without clearing it and skips paths that are already present.
    ''' </summary>
    Private Sub Выбор_файлов_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Выбор_файлов.DragDrop
        Выбор_файлов.Columns.Clear()
        Столбцы()
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        ' The loop ends when GetValue(I) throws past the last dropped path and the Catch runs Exit
        ' For.
        For I As Integer = 0 To 100000
            Dim Путь As String
            Dim Объект As Object
            Try
                Объект = e.Data.GetData(DataFormats.FileDrop).GetValue(I)
                Имя_файла = New FileInfo(Объект)
                ' The full path is compared with every listed path. A match shows a message, and
                ' GoTo Следующий jumps to Next, so that path is skipped while the remaining
                ' dropped paths are still processed.
                For Each Путь In Список_файлов.Items
                    If Имя_файла.FullName = Путь Then
                        MsgBox("Such file already exists in the file selection window", MsgBoxStyle.Critical, Заголовок)
                        GoTo Следующий
                    End If
                Next
                SHGetFileInfo(Имя_файла.FullName, 0, shfi, cbFileInfo, flags)
                Dim Элемент As ListViewItem
                Элемент = Выбор_файлов.Items.Add(Имя_файла.Name, shfi.iIcon)
                Элемент.Tag = Имя_файла.FullName
                Список_файлов.Items.Add(Имя_файла.FullName)
                Элемент.SubItems.Add(Имя_файла.Extension)
                Элемент.SubItems.Add(CStr(Имя_файла.Length))
                Элемент.SubItems.Add(Имя_файла.CreationTime.ToString())
                Элемент.SubItems.Add(Имя_файла.Attributes.ToString())
            Catch ex As Exception
                ' Any failure, including running past the last path, ends the drop; items already
                ' added stay.
                Exit For
            End Try
Следующий:
        Next
    End Sub

    Private Sub Выбор_файлов_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Выбор_файлов.DragEnter
        ' Same file-drop filter as the two drop panels.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the first selected existing file. If none of the selected entries is a
    ''' file, they are treated as folders and their contents replace the list.
    ''' </summary>
    Private Sub Выбор_файлов_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Выбор_файлов.DoubleClick
        Dim I As Integer
        For I = 0 To Выбор_файлов.SelectedItems.Count - 1
            If File.Exists(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))) Then
                System.Diagnostics.Process.Start(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I)))
                Exit Sub
            End If
        Next
        Выбор_файлов.Columns.Clear()
        Столбцы()
        ' All selected folders are searched through one Поиск instance, without subfolders, using
        ' "*.*".
        Dim s As New Поиск("*.*")
        For I = 0 To Выбор_файлов.SelectedItems.Count - 1
            s.Search(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I)), False)
        Next
        Выбор_файлов.Items.Clear()
        Список_файлов.Items.Clear()
        ' The lists are cleared only after the searches, because the search loop reads the folder
        ' paths from Список_файлов by selected index.
        Dim shfi As New SHFILEINFO
        Dim cbFileInfo As Integer = Marshal.SizeOf(shfi)
        Dim flags As SHGFI = SHGFI.SYSICONINDEX Or SHGFI.SMALLICON
        Dim Файл As FileInfo
        For Each Файл In s.Matches
            Try
                SHGetFileInfo(Файл.FullName, 0, shfi, cbFileInfo, flags)
                Dim Элемент As ListViewItem
                Элемент = Выбор_файлов.Items.Add(Файл.Name, shfi.iIcon)
                Элемент.Tag = Имя_файла
                Список_файлов.Items.Add(Файл.FullName)
                Элемент.SubItems.Add(Файл.Extension)
                Элемент.SubItems.Add(CStr(Файл.Length))
                Элемент.SubItems.Add(Файл.CreationTime.ToString())
                Элемент.SubItems.Add(Файл.Attributes.ToString())
            Catch ex As Exception
                Exit For
            End Try
        Next Файл
        Dim Папка As DirectoryInfo
        ' Subfolders follow the files, with Extension repeated in the Length column as in the Up
        ' button.
        For Each Папка In s.Subfolders
            Try
                SHGetFileInfo(Папка.FullName, 0, shfi, cbFileInfo, flags)
                Dim Элемент As ListViewItem
                Элемент = Выбор_файлов.Items.Add(Папка.Name, shfi.iIcon)
                Элемент.Tag = Имя_файла
                Список_файлов.Items.Add(Папка.FullName)
                Элемент.SubItems.Add(Папка.Extension)
                Элемент.SubItems.Add(Папка.Extension)
                Элемент.SubItems.Add(Папка.CreationTime.ToString())
                Элемент.SubItems.Add(Папка.Attributes.ToString())
            Catch ex As Exception

            End Try
        Next Папка
    End Sub

    ''' <summary>
    ''' A folder entry or a missing file makes Length throw, which ends the sum at that point.
    ''' Selecting a 100-byte file and a folder listed after it shows 100 bytes, and files listed
    ''' after the folder are not counted.
    ''' </summary>
    Private Sub Выбор_файлов_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Выбор_файлов.SelectedIndexChanged
        Сумма = 0
        Try
            For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
                Имя_файла = New FileInfo(Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I)))
                Сумма = Сумма + Имя_файла.Length
            Next
        Catch ex As Exception
        End Try
        Выбрано.Text = "Selected " & CStr(Сумма) & " bytes"
    End Sub

    Private Sub Выбор_файлов_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Выбор_файлов.Click
        ' Each selected path overwrites the label, so it ends up showing the last one in index
        ' order.
        For I As Integer = 0 To Выбор_файлов.SelectedItems.Count - 1
            Отображение.Text = Список_файлов.Items.Item(Выбор_файлов.SelectedIndices(I))
        Next
    End Sub

    Private Sub Прозрачность_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Прозрачность.Scroll
        ' VB's / operator gives a Double, so Value 50 with Maximum 100 sets Opacity to 0.5. Load
        ' sets Value to Maximum, which gives full opacity at start.
        Opacity = Прозрачность.Value / Прозрачность.Maximum
    End Sub

    ''' <summary>
    ''' Saves the start counter from Строка as Load left it; see the trace in Load. Code paths that
    ''' call End stop abruptly and skip this handler.
    ''' </summary>
    Private Sub Form1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Строка = "" Then
            Строка = "1"
            SaveSetting("Power Encrypt", "Lock", "Check First", Строка)
        Else
            Индекс = CInt(Строка) + 1
            Строка = CStr(Индекс)
            SaveSetting("Power Encrypt", "Lock", "Check First", Строка)
        End If
    End Sub

End Class
