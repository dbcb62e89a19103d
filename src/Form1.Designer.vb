Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    'Переопределение Dispose форм, чтобы очистить список компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows
    Private components As System.ComponentModel.IContainer

    'Примечание. При внесении изменений с помощью конструктора форм Windows 
    'удаляйте или заменяйте это в подпроцедуре InitializeComponent. 
    'Изменения в коде в редакторе кода могут вызвать возникновение ошибок в работе среды 
    'разработки.
    Friend WithEvents Подсказка As System.Windows.Forms.ToolTip
    Friend WithEvents Значки As System.Windows.Forms.ImageList
    Friend WithEvents Выбор_цвета As System.Windows.Forms.ColorDialog
    Friend WithEvents Выбор_шрифта As System.Windows.Forms.FontDialog
    Friend WithEvents Открыть_файл As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Значки_каталога As System.Windows.Forms.ImageList
    Friend WithEvents Директория As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Выбор_файлов As System.Windows.Forms.ListView
    Friend WithEvents Список_файлов As System.Windows.Forms.ComboBox
    Friend WithEvents Меню As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Главно_меню As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Открыть1 As System.Windows.Forms.MenuItem
    Friend WithEvents Просмотреть As System.Windows.Forms.MenuItem
    Friend WithEvents Выход As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Шифровать1 As System.Windows.Forms.MenuItem
    Friend WithEvents Расшифровать1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents В_папках As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Цвет As System.Windows.Forms.MenuItem
    Friend WithEvents Шрифт1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents Вызов_справки As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar2 As System.Windows.Forms.ToolBar
    Friend WithEvents Подтвердить_пароль As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents Открыть As System.Windows.Forms.ToolBarButton
    Friend WithEvents Шифрование As System.Windows.Forms.ToolBarButton
    Friend WithEvents Расшифровка As System.Windows.Forms.ToolBarButton
    Friend WithEvents Разделитель1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Поиск_в_папках As System.Windows.Forms.ToolBarButton
    Friend WithEvents Во_вложенных_папках As System.Windows.Forms.ToolBarButton
    Friend WithEvents По_названию_в_папках As System.Windows.Forms.ToolBarButton
    Friend WithEvents По_названию_во_вложенных_папках As System.Windows.Forms.ToolBarButton
    Friend WithEvents Вверх As System.Windows.Forms.ToolBarButton
    Friend WithEvents Очистить As System.Windows.Forms.ToolBarButton
    Friend WithEvents Удалить As System.Windows.Forms.ToolBarButton
    Friend WithEvents Разделитель2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Крупные_значки As System.Windows.Forms.ToolBarButton
    Friend WithEvents Мелкие_значки As System.Windows.Forms.ToolBarButton
    Friend WithEvents Список As System.Windows.Forms.ToolBarButton
    Friend WithEvents Таблица As System.Windows.Forms.ToolBarButton
    Friend WithEvents Шрифт As System.Windows.Forms.ToolBarButton
    Friend WithEvents Справка As System.Windows.Forms.ToolBarButton
    Friend WithEvents Отображение As System.Windows.Forms.Label
    Friend WithEvents Прозрачность As System.Windows.Forms.TrackBar
    Friend WithEvents Выбрано As System.Windows.Forms.Label
    Friend WithEvents Панель_расшифровки As System.Windows.Forms.Panel
    Friend WithEvents Панель_шифрования As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Название As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Расширения As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Пароль As System.Windows.Forms.TextBox

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
		Me.Подсказка = New System.Windows.Forms.ToolTip(components)
		Me.Выбор_файлов = New System.Windows.Forms.ListView
		Me.ToolBar2 = New System.Windows.Forms.ToolBar
		Me.Подтвердить_пароль = New System.Windows.Forms.ToolBarButton
		Me.Значки = New System.Windows.Forms.ImageList(components)
		Me.Прозрачность = New System.Windows.Forms.TrackBar
		Me.Панель_расшифровки = New System.Windows.Forms.Panel
		Me.Панель_шифрования = New System.Windows.Forms.Panel
		Me.GroupBox4 = New System.Windows.Forms.GroupBox
		Me.Название = New System.Windows.Forms.TextBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.Расширения = New System.Windows.Forms.ComboBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Пароль = New System.Windows.Forms.TextBox
		Me.Выбор_цвета = New System.Windows.Forms.ColorDialog
		Me.Выбор_шрифта = New System.Windows.Forms.FontDialog
		Me.Открыть_файл = New System.Windows.Forms.OpenFileDialog
		Me.Значки_каталога = New System.Windows.Forms.ImageList(components)
		Me.Директория = New System.Windows.Forms.FolderBrowserDialog
		Me.Список_файлов = New System.Windows.Forms.ComboBox
		Me.Меню = New System.Windows.Forms.ContextMenu
		Me.MenuItem7 = New System.Windows.Forms.MenuItem
		Me.MenuItem8 = New System.Windows.Forms.MenuItem
		Me.MenuItem9 = New System.Windows.Forms.MenuItem
		Me.MenuItem10 = New System.Windows.Forms.MenuItem
		Me.MenuItem11 = New System.Windows.Forms.MenuItem
		Me.MenuItem16 = New System.Windows.Forms.MenuItem
		Me.MenuItem17 = New System.Windows.Forms.MenuItem
		Me.MenuItem18 = New System.Windows.Forms.MenuItem
		Me.MenuItem19 = New System.Windows.Forms.MenuItem
		Me.MenuItem12 = New System.Windows.Forms.MenuItem
		Me.MenuItem13 = New System.Windows.Forms.MenuItem
		Me.MenuItem14 = New System.Windows.Forms.MenuItem
		Me.MenuItem15 = New System.Windows.Forms.MenuItem
		Me.MenuItem5 = New System.Windows.Forms.MenuItem
		Me.Главно_меню = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.Открыть1 = New System.Windows.Forms.MenuItem
		Me.Просмотреть = New System.Windows.Forms.MenuItem
		Me.Выход = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.Шифровать1 = New System.Windows.Forms.MenuItem
		Me.Расшифровать1 = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.В_папках = New System.Windows.Forms.MenuItem
		Me.MenuItem23 = New System.Windows.Forms.MenuItem
		Me.MenuItem21 = New System.Windows.Forms.MenuItem
		Me.MenuItem22 = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.Цвет = New System.Windows.Forms.MenuItem
		Me.Шрифт1 = New System.Windows.Forms.MenuItem
		Me.MenuItem20 = New System.Windows.Forms.MenuItem
		Me.MenuItem6 = New System.Windows.Forms.MenuItem
		Me.Вызов_справки = New System.Windows.Forms.MenuItem
		Me.ToolBar1 = New System.Windows.Forms.ToolBar
		Me.Открыть = New System.Windows.Forms.ToolBarButton
		Me.Шифрование = New System.Windows.Forms.ToolBarButton
		Me.Расшифровка = New System.Windows.Forms.ToolBarButton
		Me.Разделитель1 = New System.Windows.Forms.ToolBarButton
		Me.Поиск_в_папках = New System.Windows.Forms.ToolBarButton
		Me.Во_вложенных_папках = New System.Windows.Forms.ToolBarButton
		Me.По_названию_в_папках = New System.Windows.Forms.ToolBarButton
		Me.По_названию_во_вложенных_папках = New System.Windows.Forms.ToolBarButton
		Me.Вверх = New System.Windows.Forms.ToolBarButton
		Me.Очистить = New System.Windows.Forms.ToolBarButton
		Me.Удалить = New System.Windows.Forms.ToolBarButton
		Me.Разделитель2 = New System.Windows.Forms.ToolBarButton
		Me.Крупные_значки = New System.Windows.Forms.ToolBarButton
		Me.Мелкие_значки = New System.Windows.Forms.ToolBarButton
		Me.Список = New System.Windows.Forms.ToolBarButton
		Me.Таблица = New System.Windows.Forms.ToolBarButton
		Me.Шрифт = New System.Windows.Forms.ToolBarButton
		Me.Справка = New System.Windows.Forms.ToolBarButton
		Me.Отображение = New System.Windows.Forms.Label
		Me.Выбрано = New System.Windows.Forms.Label
		CType(Me.Прозрачность, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox4.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Выбор_файлов
		'
		Me.Выбор_файлов.AllowDrop = True
		Me.Выбор_файлов.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Выбор_файлов.BackColor = System.Drawing.SystemColors.Window
		Me.Выбор_файлов.ContextMenu = Me.Меню
		Me.Выбор_файлов.GridLines = True
		Me.Выбор_файлов.Location = New System.Drawing.Point(0, 128)
		Me.Выбор_файлов.Name = "Выбор_файлов"
		Me.Выбор_файлов.Size = New System.Drawing.Size(640, 328)
		Me.Выбор_файлов.TabIndex = 186
		Me.Подсказка.SetToolTip(Me.Выбор_файлов, "File selection")
		'
		'ToolBar2
		'
		Me.ToolBar2.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.ToolBar2.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.Подтвердить_пароль})
		Me.ToolBar2.ButtonSize = New System.Drawing.Size(30, 30)
		Me.ToolBar2.Divider = False
		Me.ToolBar2.Dock = System.Windows.Forms.DockStyle.None
		Me.ToolBar2.DropDownArrows = True
		Me.ToolBar2.ImageList = Me.Значки
		Me.ToolBar2.Location = New System.Drawing.Point(200, 51)
		Me.ToolBar2.Name = "ToolBar2"
		Me.ToolBar2.ShowToolTips = True
		Me.ToolBar2.Size = New System.Drawing.Size(40, 42)
		Me.ToolBar2.TabIndex = 197
		Me.Подсказка.SetToolTip(Me.ToolBar2, "Confirm password ")
		'
		'Подтвердить_пароль
		'
		Me.Подтвердить_пароль.ImageIndex = 17
		Me.Подтвердить_пароль.ToolTipText = "Confirm password "
		'
		'Значки
		'
		Me.Значки.ImageSize = New System.Drawing.Size(32, 32)
		Me.Значки.ImageStream = CType(resources.GetObject("Значки.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Значки.TransparentColor = System.Drawing.Color.Transparent
		'
		'Прозрачность
		'
		Me.Прозрачность.BackColor = System.Drawing.SystemColors.Control
		Me.Прозрачность.Location = New System.Drawing.Point(0, 91)
		Me.Прозрачность.Maximum = 15
		Me.Прозрачность.Name = "Прозрачность"
		Me.Прозрачность.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Прозрачность.Size = New System.Drawing.Size(128, 42)
		Me.Прозрачность.TabIndex = 194
		Me.Прозрачность.TickStyle = System.Windows.Forms.TickStyle.TopLeft
		Me.Подсказка.SetToolTip(Me.Прозрачность, "Transparency")
		Me.Прозрачность.Value = 15
		'
		'Панель_расшифровки
		'
		Me.Панель_расшифровки.AllowDrop = True
		Me.Панель_расшифровки.BackColor = System.Drawing.Color.Transparent
		Me.Панель_расшифровки.BackgroundImage = CType(resources.GetObject("Панель_расшифровки.BackgroundImage"), System.Drawing.Image)
		Me.Панель_расшифровки.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Панель_расшифровки.Location = New System.Drawing.Point(104, 59)
		Me.Панель_расшифровки.Name = "Панель_расшифровки"
		Me.Панель_расшифровки.Size = New System.Drawing.Size(96, 32)
		Me.Панель_расшифровки.TabIndex = 192
		Me.Подсказка.SetToolTip(Me.Панель_расшифровки, "Decrypt")
		'
		'Панель_шифрования
		'
		Me.Панель_шифрования.AllowDrop = True
		Me.Панель_шифрования.BackColor = System.Drawing.Color.Transparent
		Me.Панель_шифрования.BackgroundImage = CType(resources.GetObject("Панель_шифрования.BackgroundImage"), System.Drawing.Image)
		Me.Панель_шифрования.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Панель_шифрования.Location = New System.Drawing.Point(0, 59)
		Me.Панель_шифрования.Name = "Панель_шифрования"
		Me.Панель_шифрования.Size = New System.Drawing.Size(96, 32)
		Me.Панель_шифрования.TabIndex = 191
		Me.Подсказка.SetToolTip(Me.Панель_шифрования, "Encrypt")
		'
		'GroupBox4
		'
		Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox4.Controls.Add(Me.Название)
		Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.GroupBox4.Location = New System.Drawing.Point(416, 51)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(224, 40)
		Me.GroupBox4.TabIndex = 190
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "File name"
		Me.Подсказка.SetToolTip(Me.GroupBox4, "Название файла для поиска")
		'
		'Название
		'
		Me.Название.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Название.Location = New System.Drawing.Point(8, 16)
		Me.Название.Name = "Название"
		Me.Название.Size = New System.Drawing.Size(208, 21)
		Me.Название.TabIndex = 31
		Me.Название.Text = ""
		'
		'GroupBox2
		'
		Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox2.Controls.Add(Me.Расширения)
		Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.GroupBox2.Location = New System.Drawing.Point(336, 51)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(80, 40)
		Me.GroupBox2.TabIndex = 189
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Mask"
		Me.Подсказка.SetToolTip(Me.GroupBox2, "Расширение файлов")
		'
		'Расширения
		'
		Me.Расширения.Location = New System.Drawing.Point(8, 14)
		Me.Расширения.Name = "Расширения"
		Me.Расширения.Size = New System.Drawing.Size(64, 23)
		Me.Расширения.TabIndex = 0
		Me.Расширения.Text = "*.*"
		'
		'GroupBox1
		'
		Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
		Me.GroupBox1.Controls.Add(Me.Пароль)
		Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.GroupBox1.Location = New System.Drawing.Point(240, 51)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(96, 40)
		Me.GroupBox1.TabIndex = 188
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Password"
		Me.Подсказка.SetToolTip(Me.GroupBox1, "Ввод пароля")
		'
		'Пароль
		'
		Me.Пароль.Location = New System.Drawing.Point(8, 16)
		Me.Пароль.MaxLength = 10
		Me.Пароль.Name = "Пароль"
		Me.Пароль.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.Пароль.Size = New System.Drawing.Size(80, 21)
		Me.Пароль.TabIndex = 2
		Me.Пароль.Text = ""
		'
		'Открыть_файл
		'
		Me.Открыть_файл.Multiselect = True
		'
		'Значки_каталога
		'
		Me.Значки_каталога.ImageSize = New System.Drawing.Size(16, 16)
		Me.Значки_каталога.ImageStream = CType(resources.GetObject("Значки_каталога.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Значки_каталога.TransparentColor = System.Drawing.Color.Transparent
		'
		'Список_файлов
		'
		Me.Список_файлов.Location = New System.Drawing.Point(328, 208)
		Me.Список_файлов.Name = "Список_файлов"
		Me.Список_файлов.Size = New System.Drawing.Size(32, 21)
		Me.Список_файлов.TabIndex = 187
		'
		'Меню
		'
		Me.Меню.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem8, Me.MenuItem9, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.MenuItem15, Me.MenuItem5})
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 0
		Me.MenuItem7.Text = "Encrypt"
		'
		'MenuItem8
		'
		Me.MenuItem8.Index = 1
		Me.MenuItem8.Text = "Decrypt"
		'
		'MenuItem9
		'
		Me.MenuItem9.Index = 2
		Me.MenuItem9.Text = "Clear"
		'
		'MenuItem10
		'
		Me.MenuItem10.Index = 3
		Me.MenuItem10.Text = "Delete"
		'
		'MenuItem11
		'
		Me.MenuItem11.Index = 4
		Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, Me.MenuItem19})
		Me.MenuItem11.Text = "Search"
		'
		'MenuItem16
		'
		Me.MenuItem16.Index = 0
		Me.MenuItem16.Text = "Search in folders "
		'
		'MenuItem17
		'
		Me.MenuItem17.Index = 1
		Me.MenuItem17.Text = "Search in folders and subfolders "
		'
		'MenuItem18
		'
		Me.MenuItem18.Index = 2
		Me.MenuItem18.Text = "By name in folders "
		'
		'MenuItem19
		'
		Me.MenuItem19.Index = 3
		Me.MenuItem19.Text = "By name in subfolders "
		'
		'MenuItem12
		'
		Me.MenuItem12.Index = 5
		Me.MenuItem12.Text = "Large icons"
		'
		'MenuItem13
		'
		Me.MenuItem13.Index = 6
		Me.MenuItem13.Text = "Small icons"
		'
		'MenuItem14
		'
		Me.MenuItem14.Index = 7
		Me.MenuItem14.Text = "List"
		'
		'MenuItem15
		'
		Me.MenuItem15.Index = 8
		Me.MenuItem15.Text = "Detalis"
		'
		'MenuItem5
		'
		Me.MenuItem5.Index = 9
		Me.MenuItem5.Text = "Font"
		'
		'Главно_меню
		'
		Me.Главно_меню.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem6})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Открыть1, Me.Просмотреть, Me.Выход})
		Me.MenuItem1.Text = "File"
		'
		'Открыть1
		'
		Me.Открыть1.Index = 0
		Me.Открыть1.Shortcut = System.Windows.Forms.Shortcut.CtrlO
		Me.Открыть1.Text = "Open"
		'
		'Просмотреть
		'
		Me.Просмотреть.Index = 1
		Me.Просмотреть.Text = "View"
		'
		'Выход
		'
		Me.Выход.Index = 2
		Me.Выход.Text = "Exit"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 1
		Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Шифровать1, Me.Расшифровать1})
		Me.MenuItem2.Text = "Encryption"
		'
		'Шифровать1
		'
		Me.Шифровать1.Index = 0
		Me.Шифровать1.Shortcut = System.Windows.Forms.Shortcut.CtrlE
		Me.Шифровать1.Text = "Encrypt"
		'
		'Расшифровать1
		'
		Me.Расшифровать1.Index = 1
		Me.Расшифровать1.Shortcut = System.Windows.Forms.Shortcut.CtrlD
		Me.Расшифровать1.Text = "Decrypt"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 2
		Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.В_папках, Me.MenuItem23, Me.MenuItem21, Me.MenuItem22})
		Me.MenuItem3.Text = "Search"
		'
		'В_папках
		'
		Me.В_папках.Index = 0
		Me.В_папках.Shortcut = System.Windows.Forms.Shortcut.ShiftF1
		Me.В_папках.Text = "Search in folders "
		'
		'MenuItem23
		'
		Me.MenuItem23.Index = 1
		Me.MenuItem23.Text = "Search in folders and subfolders "
		'
		'MenuItem21
		'
		Me.MenuItem21.Index = 2
		Me.MenuItem21.Text = "By name in folders "
		'
		'MenuItem22
		'
		Me.MenuItem22.Index = 3
		Me.MenuItem22.Text = "By name in subfolders "
		'
		'MenuItem4
		'
		Me.MenuItem4.Index = 3
		Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Цвет, Me.Шрифт1, Me.MenuItem20})
		Me.MenuItem4.Text = "Style"
		'
		'Цвет
		'
		Me.Цвет.Index = 0
		Me.Цвет.Text = "Color"
		'
		'Шрифт1
		'
		Me.Шрифт1.Index = 1
		Me.Шрифт1.Text = "Font"
		'
		'MenuItem20
		'
		Me.MenuItem20.Index = 2
		Me.MenuItem20.Text = "Switch to classic view"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 4
		Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Вызов_справки})
		Me.MenuItem6.Text = "Help"
		'
		'Вызов_справки
		'
		Me.Вызов_справки.Index = 0
		Me.Вызов_справки.Shortcut = System.Windows.Forms.Shortcut.F1
		Me.Вызов_справки.Text = "Help"
		'
		'ToolBar1
		'
		Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.Открыть, Me.Шифрование, Me.Расшифровка, Me.Разделитель1, Me.Поиск_в_папках, Me.Во_вложенных_папках, Me.По_названию_в_папках, Me.По_названию_во_вложенных_папках, Me.Вверх, Me.Очистить, Me.Удалить, Me.Разделитель2, Me.Крупные_значки, Me.Мелкие_значки, Me.Список, Me.Таблица, Me.Шрифт, Me.Справка})
		Me.ToolBar1.ButtonSize = New System.Drawing.Size(37, 37)
		Me.ToolBar1.DropDownArrows = True
		Me.ToolBar1.ImageList = Me.Значки
		Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
		Me.ToolBar1.Name = "ToolBar1"
		Me.ToolBar1.ShowToolTips = True
		Me.ToolBar1.Size = New System.Drawing.Size(642, 44)
		Me.ToolBar1.TabIndex = 196
		Me.ToolBar1.Wrappable = False
		'
		'Открыть
		'
		Me.Открыть.ImageIndex = 5
		Me.Открыть.ToolTipText = "Open"
		'
		'Шифрование
		'
		Me.Шифрование.ImageIndex = 7
		Me.Шифрование.ToolTipText = "Encrypt"
		'
		'Расшифровка
		'
		Me.Расшифровка.ImageIndex = 8
		Me.Расшифровка.ToolTipText = "Decrypt"
		'
		'Разделитель1
		'
		Me.Разделитель1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'Поиск_в_папках
		'
		Me.Поиск_в_папках.ImageIndex = 0
		Me.Поиск_в_папках.ToolTipText = "Search in folders"
		'
		'Во_вложенных_папках
		'
		Me.Во_вложенных_папках.ImageIndex = 4
		Me.Во_вложенных_папках.ToolTipText = "Search in folders and subfolders "
		'
		'По_названию_в_папках
		'
		Me.По_названию_в_папках.ImageIndex = 2
		Me.По_названию_в_папках.ToolTipText = "Search by name in subfolders "
		'
		'По_названию_во_вложенных_папках
		'
		Me.По_названию_во_вложенных_папках.ImageIndex = 1
		Me.По_названию_во_вложенных_папках.ToolTipText = "Search by name in folders and subfolders "
		'
		'Вверх
		'
		Me.Вверх.ImageIndex = 14
		Me.Вверх.ToolTipText = "Up"
		'
		'Очистить
		'
		Me.Очистить.ImageIndex = 13
		Me.Очистить.ToolTipText = "Clear"
		'
		'Удалить
		'
		Me.Удалить.ImageIndex = 16
		Me.Удалить.ToolTipText = "Delete"
		'
		'Разделитель2
		'
		Me.Разделитель2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'Крупные_значки
		'
		Me.Крупные_значки.ImageIndex = 11
		Me.Крупные_значки.ToolTipText = "Large icons"
		'
		'Мелкие_значки
		'
		Me.Мелкие_значки.ImageIndex = 10
		Me.Мелкие_значки.ToolTipText = "Small Icons"
		'
		'Список
		'
		Me.Список.ImageIndex = 9
		Me.Список.ToolTipText = "List"
		'
		'Таблица
		'
		Me.Таблица.ImageIndex = 12
		Me.Таблица.ToolTipText = "Details"
		'
		'Шрифт
		'
		Me.Шрифт.ImageIndex = 3
		Me.Шрифт.ToolTipText = "Font"
		'
		'Справка
		'
		Me.Справка.ImageIndex = 15
		Me.Справка.ToolTipText = "Help"
		'
		'Отображение
		'
		Me.Отображение.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Отображение.BackColor = System.Drawing.Color.Transparent
		Me.Отображение.Location = New System.Drawing.Point(288, 99)
		Me.Отображение.Name = "Отображение"
		Me.Отображение.Size = New System.Drawing.Size(352, 24)
		Me.Отображение.TabIndex = 195
		'
		'Выбрано
		'
		Me.Выбрано.BackColor = System.Drawing.Color.Transparent
		Me.Выбрано.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.Выбрано.Location = New System.Drawing.Point(128, 99)
		Me.Выбрано.Name = "Выбрано"
		Me.Выбрано.Size = New System.Drawing.Size(152, 24)
		Me.Выбрано.TabIndex = 193
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(642, 457)
		Me.Menu = Me.Главно_меню
		Me.Controls.Add(Me.Выбор_файлов)
		Me.Controls.Add(Me.ToolBar2)
		Me.Controls.Add(Me.ToolBar1)
		Me.Controls.Add(Me.Отображение)
		Me.Controls.Add(Me.Прозрачность)
		Me.Controls.Add(Me.Выбрано)
		Me.Controls.Add(Me.Панель_расшифровки)
		Me.Controls.Add(Me.Панель_шифрования)
		Me.Controls.Add(Me.GroupBox4)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.Список_файлов)
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Power Encrypt (trial version)"
		CType(Me.Прозрачность, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
