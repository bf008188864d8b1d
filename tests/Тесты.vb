'Все тесты в одном классе: запирание меняет текущую папку, а xunit выполняет классы параллельно
Public Class Тесты
    ''' <summary>
    ''' A GUID-named folder under the temp path keeps each test's files apart.
    ''' </summary>
    Private Function Новая_папка() As String
        Dim Папка As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(Папка)
        Return Папка
    End Function

    ''' <summary>
    ''' Show raises Load, so Button1_Click runs once before TextBox1 is set, and callers press
    ''' Button1 again afterwards. Showing the form also lets PerformClick fire, because it only
    ''' clicks a button that can be selected.
    ''' </summary>
    Private Function Открыть_форму(ByVal Папка As String) As Form1
        Dim Форма As New Form1
        Форма.Show()
        Форма.Controls("TextBox1").Text = Папка
        Return Форма
    End Function

    Private Sub Нажать(ByVal Форма As Form1, ByVal Кнопка As String)
        CType(Форма.Controls(Кнопка), Button).PerformClick()
    End Sub

    Private Function Список(ByVal Форма As Form1, ByVal Имя As String) As ListBox
        Return CType(Форма.Controls(Имя), ListBox)
    End Function

    <Fact>
    Public Sub Поиск_находит_файлы_и_папки_с_подпапками_и_без()
        Dim Папка As String = Новая_папка()
        File.WriteAllText(Path.Combine(Папка, "a.txt"), "a")
        Directory.CreateDirectory(Path.Combine(Папка, "sub", "deep"))
        File.WriteAllText(Path.Combine(Папка, "sub", "c.txt"), "c")
        ' Without CheckBox1 only top-level entries appear, files before folders; with it, nested
        ' entries join each group. Assert.Equal compares in order, so the ordering is checked too.
        Using Форма As Form1 = Открыть_форму(Папка)
            Нажать(Форма, "Button1")
            Assert.Equal({Path.Combine(Папка, "a.txt"), Path.Combine(Папка, "sub")},
                         Список(Форма, "ListBox1").Items.Cast(Of String)())
            CType(Форма.Controls("CheckBox1"), CheckBox).Checked = True
            Нажать(Форма, "Button1")
            Assert.Equal({Path.Combine(Папка, "a.txt"), Path.Combine(Папка, "sub", "c.txt"),
                          Path.Combine(Папка, "sub"), Path.Combine(Папка, "sub", "deep")},
                         Список(Форма, "ListBox1").Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub Запертые_файлы_уходят_в_хранилище_и_возвращаются_как_были()
        Dim Папка As String = Новая_папка()
        Dim Содержимое As New Dictionary(Of String, Byte())
        Dim Случай As New Random(7)
        ' 17 bytes is not a block multiple and pads to 32; 4090 bytes are read in a single
        ' 4096-byte pass and pad to 4096.
        For Each Размер As Integer In {17, 4090}
            Dim Байты(Размер - 1) As Byte
            Случай.NextBytes(Байты)
            ' The vault lives beside the program and persists between runs, so GUID names keep it
            ' from already holding a same-named file, which CreateNew would refuse.
            Dim Имя As String = Guid.NewGuid().ToString() & ".bin"
            File.WriteAllBytes(Path.Combine(Папка, Имя), Байты)
            Содержимое(Имя) = Байты
        Next
        Using Форма As Form1 = Открыть_форму(Папка)
            Нажать(Форма, "Button1")
            Dim Найдено As ListBox = Список(Форма, "ListBox1")
            Найдено.SetSelected(0, True)
            Найдено.SetSelected(1, True)
            Форма.Controls("TextBox3").Text = "secret"
            Нажать(Форма, "Button2")
            Dim Хранилище As ListBox = Список(Форма, "ListBox2")
            For Each Имя As String In Содержимое.Keys
                Assert.False(File.Exists(Path.Combine(Папка, Имя)))
                ' Single also checks that the vault holds exactly one file with this name.
                Dim Запертый As String = Хранилище.Items.Cast(Of String)().Single(Function(s) Path.GetFileName(s) = Имя)
                ' Differing bytes show that the vault copy was encrypted, not just moved.
                Assert.NotEqual(Содержимое(Имя), File.ReadAllBytes(Запертый))
                Хранилище.SelectedItem = Запертый
                Нажать(Форма, "Button3")
                ' Button3 decrypts into the TextBox1 folder, restoring the original name and
                ' bytes, and then removes the vault copy.
                Assert.Equal(Содержимое(Имя), File.ReadAllBytes(Path.Combine(Папка, Имя)))
                Assert.False(File.Exists(Запертый))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Шифровать_этот_файл_без_пароля_без_файла_и_в_текущей_папке_не_трогает_файл()
        Dim Файл As String = Path.Combine(Новая_папка(), "a.txt")
        File.WriteAllText(Файл, "a")
        Dim Алгоритм As New Шифрование
        Assert.Equal("Set the password for key generation", Алгоритм.Шифровать_этот_файл(Файл))
        Алгоритм.Инициализация("secret")
        Dim Нет_файла As String = Файл & ".missing"
        Assert.Equal("File '" & Нет_файла & "' does not exist", Алгоритм.Шифровать_этот_файл(Нет_файла))
        Assert.True(File.Exists(Файл))
        'Запертая копия легла бы на сам файл
        Directory.SetCurrentDirectory(Path.GetDirectoryName(Файл))
        ' CreateNew refuses the existing file, so the call throws before anything is written, and
        ' the next assert finds the text intact.
        Assert.ThrowsAny(Of Exception)(Function() Алгоритм.Шифровать_этот_файл(Файл))
        Assert.Equal("a", File.ReadAllText(Файл))
    End Sub

    <Fact>
    Public Sub Неверный_пароль_это_ошибка_и_запертый_файл_остаётся()
        Dim Файл As String = Path.Combine(Новая_папка(), "a.txt")
        File.WriteAllText(Файл, "plain text")
        ' A second new folder is made current, so the encrypted copy lands there and is found by
        ' name below.
        Directory.SetCurrentDirectory(Новая_папка())
        Dim Алгоритм As New Шифрование
        Алгоритм.Инициализация("secret")
        Assert.Equal("", Алгоритм.Шифровать_этот_файл(Файл))
        Dim Запертый As String = Path.GetFullPath("a.txt")
        Form1.Расшифрованный_файл = New FileInfo(Файл)
        Алгоритм.Инициализация("wrong")
        ' Throws(Of Exception) requires the exact type, which holds because Расшифровка_файла
        ' rethrows a plain Exception.
        Assert.Throws(Of Exception)(Function() Алгоритм.Расшифровать_этот_файл(Запертый))
        Assert.True(File.Exists(Запертый))
    End Sub
End Class
