Imports System.IO
Imports System.Security.Cryptography

'Шифр файлов: AES с ключом из пароля (PBKDF2) и проверкой HMAC-SHA256.
'Зашифрованные данные: соль (16 байт), вектор инициализации (16), шифротекст, код проверки (32).
Public Class Шифрование

    ''' <summary>
    ''' Shared by encryption, decryption and fingerprints; changing it would make existing files
    ''' fail their check and stored fingerprints stop matching.
    ''' </summary>
    Private Const Итерации As Integer = 10000
    Private Const Отказ As String = "Wrong password, or the file is not encrypted."

    Public Shared Function Зашифровать(ByVal Данные() As Byte, ByVal Пароль As String) As Byte()
        ' A fresh random salt for each call, so the same data and password never give the same
        ' output twice.
        Dim Соль(15) As Byte
        Using Генератор As New RNGCryptoServiceProvider
            Генератор.GetBytes(Соль)
        End Using
        ' One generator gives consecutive bytes: the first 32 become the AES key and the next 32
        ' the HMAC key, an order Расшифровать repeats exactly.
        Dim Ключи As New Rfc2898DeriveBytes(Пароль, Соль, Итерации)
        Using Шифр As Aes = Aes.Create()
            Шифр.Key = Ключи.GetBytes(32)
            Dim Поток As New MemoryStream
            Поток.Write(Соль, 0, 16)
            Поток.Write(Шифр.IV, 0, 16)
            ' Aes.Create uses CBC mode with PKCS7 padding and its own random IV by default, so the
            ' ciphertext is padded to a 16-byte multiple: 3 bytes of "abc" become 16, and the
            ' whole output 16+16+16+32 = 80 bytes.
            Dim Шифротекст() As Byte = Шифр.CreateEncryptor().TransformFinalBlock(Данные, 0, Данные.Length)
            Поток.Write(Шифротекст, 0, Шифротекст.Length)
            ' The code covers salt, IV and ciphertext together, so a change in any of them is
            ' detected.
            Dim Код() As Byte = New HMACSHA256(Ключи.GetBytes(32)).ComputeHash(Поток.ToArray())
            Поток.Write(Код, 0, 32)
            Return Поток.ToArray()
        End Using
    End Function

    'Хранимый вид пароля: соль (16 байт) и ключ PBKDF2 из пароля (32 байта), в Base64 (24 и 44 знака)
    Public Shared Function Отпечаток(ByVal Пароль As String, Optional ByVal Соль() As Byte = Nothing) As String
        ' Without a given salt, the generator creates a random 16-byte one; with a salt, the same
        ' password always gives the same string.
        Dim Ключи As Rfc2898DeriveBytes = If(Соль Is Nothing, New Rfc2898DeriveBytes(Пароль, 16, Итерации), New Rfc2898DeriveBytes(Пароль, Соль, Итерации))
        Return Convert.ToBase64String(Ключи.Salt) & Convert.ToBase64String(Ключи.GetBytes(32))
    End Function

    'Хранимое значение другой длины записано в прежнем виде, самим паролем
    Public Shared Function Совпадает(ByVal Пароль As String, ByVal Хранимый As String) As Boolean
        If Хранимый.Length <> 68 Then Return Пароль = Хранимый
        ' The first 24 characters decode back to the salt; the password is derived again with it
        ' and the whole 68-character string must match.
        Return Отпечаток(Пароль, Convert.FromBase64String(Хранимый.Substring(0, 24))) = Хранимый
    End Function

    'Неверный пароль или незашифрованные данные: CryptographicException
    Public Shared Function Расшифровать(ByVal Данные() As Byte, ByVal Пароль As String) As Byte()
        ' 80 bytes is the smallest encrypted output: 16 salt, 16 IV, one 16-byte block and 32 of
        ' code. A 3-byte plain file stops here, before any key is derived.
        If Данные.Length < 80 Then Throw New CryptographicException(Отказ)
        Dim Соль(15) As Byte
        Array.Copy(Данные, Соль, 16)
        Dim Ключи As New Rfc2898DeriveBytes(Пароль, Соль, Итерации)
        Using Шифр As Aes = Aes.Create()
            Шифр.Key = Ключи.GetBytes(32)
            Dim Длина As Integer = Данные.Length - 32
            ' The keys come out in the same order as in Зашифровать, and the code is computed over
            ' everything before the last 32 bytes.
            Dim Код() As Byte = New HMACSHA256(Ключи.GetBytes(32)).ComputeHash(Данные, 0, Длина)
            ' The code is checked before decrypting, so a wrong password or a longer plain file
            ' gives the same Отказ message instead of a padding error.
            If Not Код.SequenceEqual(Данные.Skip(Длина)) Then Throw New CryptographicException(Отказ)
            Dim Вектор(15) As Byte
            Array.Copy(Данные, 16, Вектор, 0, 16)
            Шифр.IV = Вектор
            ' Example: for 80 bytes, Длина is 48 and the ciphertext is the 16 bytes at offsets 32
            ' to 47.
            Return Шифр.CreateDecryptor().TransformFinalBlock(Данные, 32, Длина - 32)
        End Using
    End Function

End Class
