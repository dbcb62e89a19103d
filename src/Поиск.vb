Imports System.IO

'Поиск файлов по маске в папке и, по желанию, во всех её подпапках
Public Class Поиск

    Private Маска As String
    'Найденные файлы
    Public ReadOnly Matches As New List(Of FileInfo)
    'Подпапки просмотренных папок
    Public ReadOnly Subfolders As New List(Of DirectoryInfo)

    Public Sub New(ByVal Маска As String)
        Me.Маска = Маска
    End Sub

    Public Sub Search(ByVal Папка As String, ByVal Подпапки As Boolean)
        Dim Каталог As New DirectoryInfo(Папка)
        Matches.AddRange(Каталог.GetFiles(Маска))
        For Each Подкаталог As DirectoryInfo In Каталог.GetDirectories()
            Subfolders.Add(Подкаталог)
            If Подпапки Then Search(Подкаталог.FullName, True)
        Next
    End Sub

End Class
