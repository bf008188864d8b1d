''' <summary>
''' Lists the files and folders found under the TextBox1 folder, plus the files in a Locker vault
''' beside the program, and moves selected files into and out of that vault. Each button builds a
''' fresh Шифрование from the TextBox3 password, so decrypting needs the same password that was used
''' to encrypt. Encrypting first makes the vault the process-wide current directory. Decrypting
''' hands its target over in the shared Расшифрованный_файл. Both then rerun Button1_Click to
''' refresh the two lists.
''' </summary>
Public Class Form1
    'Куда Расшифровать_этот_файл записывает расшифрованный файл
    Public Shared Расшифрованный_файл As FileInfo

    Private Function Папка_хранилища() As String
        'Хранилище лежит рядом с программой и создаётся при отсутствии
        Dim Папка As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Locker")
        Directory.CreateDirectory(Папка)
        Return Папка
    End Function

    Private Function Шифр() As Шифрование
        Dim Алгоритм As New Шифрование
        ' With an empty password the object stays uninitialized, and Шифровать_этот_файл then only
        ' returns a message.
        If TextBox3.Text <> "" Then Алгоритм.Инициализация(TextBox3.Text)
        Return Алгоритм
    End Function

    ''' <summary>
    ''' Also handles Load, so both lists are filled as soon as the form opens.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click, MyBase.Load
        'Найденные файлы, затем папки
        Dim Поиск_файлов As New Поиск(TextBox2.Text)
        Поиск_файлов.Search(TextBox1.Text, CheckBox1.Checked)
        ListBox1.Items.Clear()
        For Each f As FileInfo In Поиск_файлов.Matches
            ListBox1.Items.Add(f.FullName)
        Next
        For Each d As DirectoryInfo In Поиск_файлов.Matches2
            ListBox1.Items.Add(d.FullName)
        Next
        'Файлы в хранилище
        Dim Хранилище As New Поиск("*")
        Хранилище.Search(Папка_хранилища(), False)
        ListBox2.Items.Clear()
        For Each f As FileInfo In Хранилище.Matches
            ListBox2.Items.Add(f.FullName)
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim Алгоритм As Шифрование = Шифр()
        'Шифровать_этот_файл пишет зашифрованный файл в текущую папку
        Directory.SetCurrentDirectory(Папка_хранилища())
        ' The loop sits inside the Try, so the first exception ends it and later selections are
        ' skipped; returned messages do not stop it.
        Try
            For Each Имя As String In ListBox1.SelectedItems
                Dim Ответ As String = Алгоритм.Шифровать_этот_файл(Имя)
                If Ответ <> "" Then MsgBox(Ответ)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Button1_Click(sender, e)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Try
            ' With nothing selected, the FileInfo constructor gets Nothing and throws, and the
            ' Catch shows the message.
            Dim Файл As New FileInfo(ListBox2.SelectedItem)
            Расшифрованный_файл = New FileInfo(Path.Combine(TextBox1.Text, Файл.Name))
            Шифр().Расшифровать_этот_файл(Файл.FullName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Button1_Click(sender, e)
    End Sub
End Class
