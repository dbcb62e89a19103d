Imports System.IO
Imports System.Security.Cryptography

'Пароль программы: создание в два шага, подтверждение, шифрование и расшифровка файлов с ним
Public Class Пароль

    Public Event Простое_сообщение(ByVal Сообщение As String)
    Public Event Сообщение_об_ошибке(ByVal Сообщение As String)

    Private Const Нет_пароля As String = "Confirm or create the password first."
    'Текст первого шага создания пароля
    Private Новый_пароль As String

    ''' <summary>
    ''' True when the stored setting holds any value, whether it is a fingerprint from
    ''' Шифрование.Отпечаток or a password saved in the older plain form.
    ''' </summary>
    Public Function DoesPasswordExist() As Boolean
        Return GetSetting("Power Encrypt", "Lock", "Password", "") <> ""
    End Function

    Public Function Создание_нового_пароля_первая_попытка(ByVal Текст As String) As Boolean
        ' An empty first entry is refused, and Новый_пароль keeps whatever it held before.
        If Текст = "" Then
            RaiseEvent Сообщение_об_ошибке("Enter the password.")
            Return False
        End If
        Новый_пароль = Текст
        Return True
    End Function

    Public Function Создание_нового_пароля_вторая_попытка(ByVal Текст As String) As Boolean
        ' On a mismatch Новый_пароль is left unchanged, so another second-step attempt is checked
        ' against the same first entry.
        If Текст <> Новый_пароль Then
            RaiseEvent Сообщение_об_ошибке("Passwords do not match. Enter the password again.")
            Return False
        End If
        ' Only the salted fingerprint, 68 characters, is saved; the typed text itself is never
        ' written to the setting.
        SaveSetting("Power Encrypt", "Lock", "Password", Шифрование.Отпечаток(Текст))
        ' The plain password is kept in Form1's shared field, where the file methods below read
        ' it.
        Form1.Пароль_папки = Текст
        RaiseEvent Простое_сообщение("Password created.")
        Return True
    End Function

    'Проверка введённого пароля
    Public Sub Проверить_пароль(ByVal Текст As String)
        ' Совпадает accepts both the fingerprint and the older plain stored form, so passwords
        ' saved either way still confirm.
        If Not Шифрование.Совпадает(Текст, GetSetting("Power Encrypt", "Lock", "Password", "")) Then
            RaiseEvent Сообщение_об_ошибке("Wrong password.")
            Return
        End If
        ' Form1.Пароль_папки is set only after a match; on failure it keeps its previous value.
        Form1.Пароль_папки = Текст
        RaiseEvent Простое_сообщение("Password confirmed.")
    End Sub

    'Зашифрованный файл записывается в рабочую папку под тем же именем, затем исходный удаляется
    Public Sub Шифровать_файл(ByVal Путь As String)
        ' The check comes before any reading, so without a confirmed password the source file is
        ' not touched.
        If Form1.Пароль_папки = "" Then Throw New CryptographicException(Нет_пароля)
        Dim Данные() As Byte = Шифрование.Зашифровать(File.ReadAllBytes(Путь), Form1.Пароль_папки)
        ' GetFileName drops the folder, so the relative name resolves against the current
        ' directory; the encrypted copy always lands there under the same name.
        File.WriteAllBytes(Path.GetFileName(Путь), Данные)
        ' When the source already lives in the current directory, the write above replaced it in
        ' place, so deleting would lose the encrypted data; the comparison ignores case. Example:
        ' current directory C:\work and Путь C:\work\a.txt give equal full paths, so nothing is
        ' deleted.
        If StrComp(Path.GetFullPath(Path.GetFileName(Путь)), Путь, CompareMethod.Text) <> 0 Then File.Delete(Путь)
    End Sub

    'Файл из рабочей папки расшифровывается на прежнее место Form1.Путь_файла;
    'при ошибке он возвращается туда как был
    Public Sub Расшифровать_файл(ByVal Имя As String)
        ' Only CryptographicException is caught here; any other error, such as a failed read or
        ' write, reaches the caller with the file left where it was.
        Try
            ' Thrown inside Try so that a missing password is handled like a wrong one and the
            ' file is moved back.
            If Form1.Пароль_папки = "" Then Throw New CryptographicException(Нет_пароля)
            ' Decryption is done before the delete, so a bad password or unencrypted file throws
            ' while the file is still untouched in the work folder.
            Dim Данные() As Byte = Шифрование.Расшифровать(File.ReadAllBytes(Имя), Form1.Пароль_папки)
            File.Delete(Имя)
            File.WriteAllBytes(Form1.Путь_файла, Данные)
        Catch ex As CryptographicException
            ' Form1.Путь_файла must already hold the destination before this method is called; the
            ' file goes back there byte for byte.
            File.Move(Имя, Form1.Путь_файла)
            ' The message carries the path as a prefix, for example "C:\data\a.txt: Wrong
            ' password, or the file is not encrypted."
            RaiseEvent Сообщение_об_ошибке(Form1.Путь_файла & ": " & ex.Message)
        End Try
    End Sub

End Class
