Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Отвечает на окна, которые открывает Form1 (сообщения, InputBox, диалоги файлов, папок,
'шрифта и цвета): запоминает текст окна, вписывает Ответ в его поле ввода и нажимает OK или Open.
Public Class Диалоги
    Implements IDisposable

    ''' <summary>
    ''' Every launch answers the password prompt with this value.
    ''' </summary>
    Public Const Пароль_программы As String = "secret"
    'Сообщения о запусках за весь прогон тестов
    Public Shared ReadOnly Запуски As New List(Of String)
    ''' <summary>
    ''' Window texts in the order they were answered; tests clear it to check only what follows.
    ''' </summary>
    Public ReadOnly Сообщения As New List(Of String)
    ''' <summary>
    ''' Nothing leaves the dialog's input field as it is.
    ''' </summary>
    Public Ответ As String
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, including inside the message loops of modal
    ''' windows, which is how dialogs opened by the form get answered.
    ''' </summary>
    Private WithEvents Таймер As New Timer With {.Interval = 50, .Enabled = True}
    ''' <summary>
    ''' Set before answering and cleared after the button click, so later ticks do not answer the
    ''' same window twice.
    ''' </summary>
    Private Отвечает As Boolean

    'Запуск программы: Load спрашивает сохранённый пароль и сообщает номер запуска
    Public Function Запустить() As Form1
        ' Show runs Load, whose prompts are answered while Ответ holds the password.
        Dim Форма As New Form1
        Ответ = Пароль_программы
        Форма.Show()
        Ответ = Nothing
        Запуски.Add(Сообщения.Last())
        Return Форма
    End Function

    Private Sub Таймер_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Таймер.Tick
        For Each Окно As Form In Application.OpenForms
            ' The first visible window other than Form1 is answered, one per tick.
            If Not Отвечает AndAlso Not TypeOf Окно Is Form1 AndAlso Окно.Visible Then
                Отвечает = True
                Окно.BeginInvoke(New Action(Sub() Ответить(Окно)))
                Return
            End If
        Next
    End Sub

    Private Sub Ответить(ByVal Окно As Form)
        ' A private String field with "text" in its name holds a message box's body; without one,
        ' the window caption is recorded.
        Dim Текст As FieldInfo = Окно.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) _
            .FirstOrDefault(Function(f) f.Name.Contains("text") AndAlso f.FieldType Is GetType(String))
        Сообщения.Add(If(Текст Is Nothing, Окно.Text, CStr(Текст.GetValue(Окно))))
        Dim Элементы As List(Of Control) = Все(Окно).ToList()
        ' The first TextBox or editable ComboBox, such as an input box's field or the open
        ' dialog's name box.
        Dim Поле As Control = Элементы.FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
        If Ответ IsNot Nothing AndAlso Поле IsNot Nothing Then Поле.Text = Ответ
        CType(Элементы.First(Function(c) TypeOf c Is Button AndAlso (c.Text = "OK" OrElse c.Text = "Open")), Button).PerformClick()
        Отвечает = False
    End Sub

    ''' <summary>
    ''' Depth first, each control before its children.
    ''' </summary>
    Private Iterator Function Все(ByVal Родитель As Control) As IEnumerable(Of Control)
        For Each Элемент As Control In Родитель.Controls
            Yield Элемент
            For Each Вложенный As Control In Все(Элемент)
                Yield Вложенный
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Таймер.Dispose()
    End Sub

End Class
