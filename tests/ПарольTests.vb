Imports System.IO

'Пароль и шифрование файлов теми же шагами, что и в Form1:
'общие поля пути, перенос в рабочую папку, Транспортировка.
'Настройки хранятся в HOME, который задаёт команда тестов.
Public Class ПарольTests
    Implements IDisposable

    Private ReadOnly Папка As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly Форма As New Form1
    Private WithEvents Enc As New Пароль
    Private ReadOnly Ошибки As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Папка, "work"))
        Environment.CurrentDirectory = Path.Combine(Папка, "work")
        Form1.Пароль_папки = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Форма.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Папка, True)
    End Sub

    Private Sub Ошибка(ByVal Сообщение As String) Handles Enc.Сообщение_об_ошибке
        Ошибки.Add(Сообщение)
    End Sub

    Private Function Файл(ByVal Данные() As Byte) As String
        Dim Путь As String = Path.Combine(Папка, "data.bin")
        File.WriteAllBytes(Путь, Данные)
        Return Путь
    End Function

    'Как кнопка Encrypt
    Private Sub Шифровать(ByVal Путь As String)
        Form1.Путь_файла = Путь
        Form1.Относительный_путь_файла = New FileInfo(Путь)
        Enc.Шифровать_файл(Путь)
        Форма.Транспортировка()
    End Sub

    'Как кнопка Decrypt
    Private Sub Расшифровать(ByVal Путь As String)
        Dim Файл As New FileInfo(Путь)
        Form1.Путь_файла = Путь
        Form1.Относительный_путь_файла = New FileInfo(Путь)
        Файл.MoveTo(Form1.Относительный_путь_файла.Name)
        Enc.Расшифровать_файл(Файл.Name)
    End Sub

    Private Sub Создать(ByVal Текст As String)
        Assert.True(Enc.Создание_нового_пароля_первая_попытка(Текст))
        Assert.True(Enc.Создание_нового_пароля_вторая_попытка(Текст))
    End Sub

    <Fact>
    Public Sub Файл_зашифрован_и_расшифрован_на_своём_месте()
        Создать("secret")
        Dim Данные() As Byte = Enumerable.Range(0, 5000).Select(Function(i) CByte(i Mod 251)).ToArray()
        Dim Путь As String = Файл(Данные)
        Шифровать(Путь)
        Assert.NotEqual(Данные, File.ReadAllBytes(Путь))
        Расшифровать(Путь)
        Assert.Equal(Данные, File.ReadAllBytes(Путь))
        Assert.Empty(Directory.GetFiles(Environment.CurrentDirectory))
        Assert.Empty(Ошибки)
    End Sub

    <Fact>
    Public Sub Неверный_пароль_или_незашифрованный_файл_не_трогают_файл()
        Создать("secret")
        Dim Путь As String = Файл(New Byte() {1, 2, 3})
        Шифровать(Путь)
        Dim Зашифрованный() As Byte = File.ReadAllBytes(Путь)
        Form1.Пароль_папки = "other"
        Расшифровать(Путь)
        Assert.Equal(Зашифрованный, File.ReadAllBytes(Путь))
        Путь = Файл(New Byte() {1, 2, 3})
        Расшифровать(Путь)
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Путь))
        Assert.Equal(2, Ошибки.Count)
    End Sub

    <Fact>
    Public Sub Без_пароля_файл_не_трогается()
        Dim Путь As String = Файл(New Byte() {1, 2, 3})
        Assert.Throws(Of FileNotFoundException)(Sub() Шифровать(Путь))
        Расшифровать(Путь)
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Путь))
        Assert.Equal(2, Ошибки.Count)
    End Sub

    <Fact>
    Public Sub Создание_пароля_в_два_шага()
        Assert.False(Enc.Создание_нового_пароля_первая_попытка(""))
        Assert.True(Enc.Создание_нового_пароля_первая_попытка("abc"))
        Assert.False(Enc.Создание_нового_пароля_вторая_попытка("abd"))
        Assert.Equal(2, Ошибки.Count)
        Assert.Equal("", Form1.Пароль_папки)
        Создать("abc")
        Assert.True(Enc.DoesPasswordExist())
        Assert.Equal("abc", GetSetting("Power Encrypt", "Lock", "Password", ""))
        Assert.Equal("abc", Form1.Пароль_папки)
    End Sub

    <Fact>
    Public Sub Подтверждение_пароля()
        Создать("abc")
        Form1.Пароль_папки = ""
        Enc.c("abd")
        Assert.Single(Ошибки)
        Assert.Equal("", Form1.Пароль_папки)
        Enc.c("abc")
        Assert.Equal("abc", Form1.Пароль_папки)
    End Sub

End Class
