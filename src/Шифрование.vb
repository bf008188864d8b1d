Imports System
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO
''' <summary>
''' Encrypts a file into a same-named file and decrypts it back with Rijndael keyed from a password,
''' deleting the input once a pass completes. Инициализация must run before either file method.
''' </summary>
Public Class Шифрование
    Private Const Заголовок As String = "Security Component"
    Private Имя_файла As String = String.Empty
    Private Зашифрованный_список As String = String.Empty
    Private Хеш_пароля As String = String.Empty
    ''' <summary>
    ''' Created only by Инициализация, so it stays Nothing on an object that was never initialized.
    ''' </summary>
    Private Алгоритм As RijndaelManaged
    ''' <summary>
    ''' Declared with 16 bytes, but Инициализация replaces it with 32 derived bytes, giving a
    ''' 256-bit key.
    ''' </summary>
    Private Ключ(15) As Byte
    Private Вектор(15) As Byte
    ''' <summary>
    ''' While this is False, Шифровать_этот_файл returns a message instead of encrypting.
    ''' </summary>
    Private Инициализировать As Boolean = False
    Dim Файл As FileInfo
    Dim Массив_файлов As New ArrayList
    Dim Список_файлов1 As New ArrayList
    Dim Директория As DirectoryInfo

    Public Sub New()
    End Sub

    Public Sub Инициализация(ByVal Пароль As String)
        'Инициализация алгоритма в ключ и вектор
        Алгоритм = New RijndaelManaged
        Dim Алгоритм_MD5 As New MD5CryptoServiceProvider
        Dim Вектор_инициализации As String
        ' The salt is the MD5 of the password's UTF-16 bytes, so it depends only on the password.
        ' The same password therefore always yields the same key and IV, which lets a fresh object
        ' decrypt what another one encrypted.
        Dim Хеш() As Byte = Алгоритм_MD5.ComputeHash(Преобразование_строки_в_байты(Пароль))

        ' The first 32 derived bytes become the key. The IV is the ASCII bytes of the first 16
        ' characters of the key's Base64 text, which is 44 characters long, so the IV is 16 bytes
        ' and follows from the key.
        Dim Хеширование_пароля As New PasswordDeriveBytes(Пароль, Хеш)
        Ключ = Хеширование_пароля.GetBytes(32)
        Вектор_инициализации = Преобразование_байт_в_строку(Ключ)
        Вектор = System.Text.Encoding.ASCII.GetBytes(Вектор_инициализации.Substring(0, 16))

        ' Both file methods pass Ключ and Вектор explicitly to CreateEncryptor and
        ' CreateDecryptor, so those arrays decide the cipher's key and IV.
        With Алгоритм
            .Key = Ключ
            .IV = Вектор
            .BlockSize = 128
            .Padding = PaddingMode.PKCS7
        End With

        Инициализировать = True
    End Sub

    ''' <summary>
    ''' Returns a message for a missing password or file and an empty string on success; failures in
    ''' the streaming step surface as exceptions.
    ''' </summary>
    Public Function Шифровать_этот_файл(ByVal Имя_файла As String) As String
        If Инициализировать = False Then 'Проверка на существование алгоритма
            Return "Set the password for key generation"
        End If

        If System.IO.File.Exists(Имя_файла) = False Then 'Проверка на существование файла
            Return "File '" & Имя_файла & "' does not exist"
        End If
        Dim Fi As New IO.FileInfo(Имя_файла)
        ' Only the bare name is kept, so the output lands in the current directory. If that is the
        ' source's own folder, CreateNew fails and the source's contents are not changed.
        Dim Файл_назначения As String = Fi.Name
        If Шифрование_файла(Имя_файла, Файл_назначения) = True Then 'Вызов процедуры шифрования и передача параметров
            Return ""
        End If
    End Function

    Public Function Расшифровать_этот_файл(ByVal Имя_файла As String) As String

        ' The destination comes from the shared Form1.Расшифрованный_файл, which must be set
        ' before this call.
        Dim Файл_назначения As String = Form1.Расшифрованный_файл.FullName
        If Расшифровка_файла(Имя_файла, Файл_назначения) = True Then 'Вызов процедуры дешифрования
            Return ""
        End If
    End Function

    ''' <summary>
    ''' SHA-1 gives 20 bytes, which become 40 hex characters.
    ''' </summary>
    Friend Function Хеширование_строк(ByVal Строка As String) As String
        Dim Байты As Byte() = New UnicodeEncoding().GetBytes(Строка)
        Dim Алгоритм_SHA1 As New SHA1CryptoServiceProvider
        Dim Хеш() As Byte = Алгоритм_SHA1.ComputeHash(Байты)
        Return Преобразование_байт_и_добавление_к_результирующей_строке(Хеш)
    End Function

    Friend Function Преобразование_байт_и_добавление_к_результирующей_строке(ByVal Байты() As Byte) As String
        ' Из полученных при хешировании байтов формируется строка
        Dim Result As New StringBuilder(40)
        For Each B As Byte In Байты
            ' X2 writes each byte as two zero-padded uppercase hex digits, so byte 10 becomes 0A.
            Result.Append(B.ToString("X2"))
        Next
        Return Result.ToString
    End Function

    Friend Function Преобразование_строки_в_байты(ByVal Строка As String) As Byte()
        Dim Unicode As New System.Text.UnicodeEncoding
        ' Используем чтобы преобразовать строку в массив байтов.
        Return Unicode.GetBytes(Строка)
    End Function

    Friend Function Преобразование_байт_в_строку(ByVal Байты() As Byte) As String
        ' 32 key bytes give 44 Base64 characters, ending in one = pad.
        Return Convert.ToBase64String(Байты, 0, (Байты.Length))
    End Function

    ''' <summary>
    ''' Attributes are reset to Normal so that a read-only source can still be deleted at the end.
    ''' </summary>
    Public Function Шифрование_файла(ByVal Исходный_файл As String, ByVal Файл_назначения As String) As Boolean

        Файл = New FileInfo(Исходный_файл)
        Файл.Attributes = FileAttributes.Normal
        'Устанавливается в открытом атрибута заголовка
        Const Размер_буфера As Integer = 4096
        ' It is allocated below with upper bound 4096, so it has 4097 elements, and each read uses
        ' only the first 4096.
        Dim Буфер_шифрования() As Byte 'Буфер для шифрования
        Dim Чтение_файла As Long
        Dim Длина_файла As Long
        Dim Поток_чтения As New FileStream(Исходный_файл, FileMode.Open, FileAccess.Read) 'Поток чтения
        Dim Поток_записи As FileStream
        ' CreateNew refuses an existing destination. The read stream is closed before the rethrow,
        ' so nothing is written or deleted.
        Try
            Поток_записи = New FileStream(Файл_назначения, FileMode.CreateNew) 'Поток записи шифра, не поверх другого файла
        Catch
            Поток_чтения.Close()
            Throw
        End Try
        '------------------------------------------------------------------------------------------
        Поток_записи.SetLength(0L)
        '------------------------------------------------------------------------------------------
        'Обнуление буфера
        'Устанавливаем позицию чтения на начало заголовка и обнуление записи
        Буфер_шифрования = New Byte(Размер_буфера) {}
        Чтение_файла = 0L
        Длина_файла = Поток_чтения.Length
        Dim Чтение_буфера_записи As Integer = 0
        Dim Поток_шифрования As CryptoStream
        '---------------------------------------------------В начале буфера шифрования---------------------------------------------
        Dim Прочитано_успешно As Boolean = False
        'Процесс шифрования
        Поток_шифрования = New CryptoStream(Поток_записи, Алгоритм.CreateEncryptor(Ключ, Вектор), CryptoStreamMode.Write)
        Try

            ' The loop runs until the bytes read reach the length taken at the start. A 17-byte
            ' file is read in one pass and PKCS7 pads it to 32 bytes of output. 4090 bytes pad to
            ' 4096. An empty file skips the loop, and FlushFinalBlock still writes one 16-byte
            ' padding block.
            While Чтение_файла < Длина_файла
                'Проверяем пока файл не будет прочитан

                Array.Clear(Буфер_шифрования, 0, Размер_буфера) 'Обнуляем буфер

                Чтение_буфера_записи = Поток_чтения.Read(Буфер_шифрования, 0, Размер_буфера) 'Читаем поток
                'Записываем буфер
                Поток_шифрования.Write(Буфер_шифрования, 0, Чтение_буфера_записи)

                Чтение_файла += Чтение_буфера_записи

            End While
            Поток_шифрования.FlushFinalBlock()
            Прочитано_успешно = True
        Catch ex As Exception
            ' Only the message is kept, so callers see a plain Exception whatever the original
            ' type was.
            Throw New Exception(ex.Message)
        Finally
            Поток_чтения.Close()
            Поток_записи.Flush()
            Поток_записи.Close()
        End Try
        '------------------------------------------------------------------------------------------
        If Прочитано_успешно = True Then
            ' Reached only after FlushFinalBlock succeeded; after any exception the source stays
            ' in place.
            System.IO.File.Delete(Исходный_файл)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Mirrors Шифрование_файла with a decryptor. Here the destination is opened with OpenOrCreate
    ''' and truncated, so an existing file there is overwritten rather than refused.
    ''' </summary>
    Public Function Расшифровка_файла(ByVal Исходный_файл As String, ByVal Файл_назначения As String) As Boolean
        Файл = New FileInfo(Исходный_файл) 'Получаем информацию о файле который мы будем расшифровывать
        Файл.Attributes = FileAttributes.Normal
        Const Размер_буфера As Integer = 4096
        Dim Буфер_шифрования() As Byte
        Dim Чтение_файла As Long
        Dim Длина_файла As Long
        Dim Поток_чтения As New FileStream(Исходный_файл, FileMode.Open)
        Dim Поток_записи As FileStream
        Try
            Поток_записи = New FileStream(Файл_назначения, FileMode.OpenOrCreate, FileAccess.Write)
        Catch
            Поток_чтения.Close()
            Throw
        End Try
        Поток_записи.SetLength(0L)
        Буфер_шифрования = New Byte(Размер_буфера) {}
        Чтение_файла = 0L
        Длина_файла = Поток_чтения.Length
        Dim Чтение_буфера_записи As Integer = 0
        Dim Поток_шифрования As CryptoStream
        Dim Прочитано_успешно As Boolean = False
        'Процес дешифрования

        Поток_шифрования = New CryptoStream(Поток_записи, Алгоритм.CreateDecryptor(Ключ, Вектор), CryptoStreamMode.Write)
        Try
            ' An exception from the decryptor, such as a padding error on the final block under a
            ' wrong key, is rethrown before the delete below. The locked file therefore remains,
            ' while the truncated destination keeps whatever was already written.
            While Чтение_файла < Длина_файла
                Array.Clear(Буфер_шифрования, 0, Размер_буфера)
                Чтение_буфера_записи = Поток_чтения.Read(Буфер_шифрования, 0, Размер_буфера)
                Поток_шифрования.Write(Буфер_шифрования, 0, Чтение_буфера_записи)
                Чтение_файла += Чтение_буфера_записи
            End While
            Поток_чтения.Flush()
            Поток_шифрования.FlushFinalBlock()
            Прочитано_успешно = True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Поток_чтения.Close()
            Поток_записи.Flush()
            Поток_записи.Close()
        End Try
        If Прочитано_успешно = True Then
            System.IO.File.Delete(Исходный_файл)
            Return True
        Else
            Return False
        End If

    End Function

    Public Function Коллекция_файлов() As ArrayList
        Dim Список_файлов As New ArrayList
        Dim Файл_списка As String = String.Empty
        Dim Полный_путь_файла As String = String.Empty
        Массив_файлов.Clear()
        Список_файлов.Add("*")
        Return Массив_файлов
    End Function



End Class
