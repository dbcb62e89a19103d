Imports System.IO

'Поиск так, как его вызывает Form1: маска из поля Mask или File name + Mask
Public Class ПоискTests
    Implements IDisposable

    Private ReadOnly Корень As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Корень, "sub", "deep"))
        For Each Имя As String In {"a.txt", "b.doc", "report1.txt", "sub/c.txt", "sub/deep/report2.txt", "sub/deep/readme"}
            File.WriteAllText(Path.Combine(Корень, Имя), Имя)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Корень, True)
    End Sub

    Private Shared Function Имена(ByVal s As Поиск) As String()
        Return s.Matches.Select(Function(f) f.Name).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub Папка_по_маске_без_подпапок()
        Dim s As New Поиск("*.txt")
        s.Search(Корень, False)
        Assert.Equal({"a.txt", "report1.txt"}, Имена(s))
        Assert.Equal({"sub"}, s.Matches2.Select(Function(d) d.Name).ToArray())
    End Sub

    <Fact>
    Public Sub Папка_и_все_подпапки_по_маске()
        Dim s As New Поиск("*.*")
        s.Search(Корень, True)
        Assert.Equal({"a.txt", "b.doc", "c.txt", "readme", "report1.txt", "report2.txt"}, Имена(s))
        Assert.Equal({"deep", "sub"}, s.Matches2.Select(Function(d) d.Name).OrderBy(Function(n) n).ToArray())
    End Sub

    <Fact>
    Public Sub По_названию_в_подпапках()
        Dim s As New Поиск("report" + "*.txt")
        s.Search(Корень, True)
        Assert.Equal({"report1.txt", "report2.txt"}, Имена(s))
    End Sub

    'Двойной щелчок по нескольким папкам: один поиск, найденное складывается
    <Fact>
    Public Sub Несколько_папок_одним_поиском()
        Dim s As New Поиск("*.*")
        s.Search(Path.Combine(Корень, "sub"), False)
        s.Search(Path.Combine(Корень, "sub", "deep"), False)
        Assert.Equal({"c.txt", "readme", "report2.txt"}, Имена(s))
    End Sub

End Class
