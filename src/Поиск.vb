Imports System.IO
Public Class Поиск
    Private Массив, Массив2 As New ArrayList
    Private Фильтр As String
    Dim Рекурсия As Boolean
    Public ReadOnly Property Matches() As ArrayList
        Get
            Return Массив
        End Get
    End Property
    Public ReadOnly Property Matches2() As ArrayList
        Get
            Return Массив2
        End Get
    End Property
    Public Property Фильтр_файлов() As String
        Get
            Return Фильтр
            'Данная переменная хранить жаспающее расширение
        End Get
        Set(ByVal Value As String)
            Фильтр = Value
            'Инициализация фильтра
        End Set
    End Property
    Public Sub New(ByVal Фильтрация As String)
        Фильтр_файлов = Фильтрация
    End Sub
    Public Sub Search(ByVal startingPath As String, ByVal recursive As Boolean)
        Массив.Clear()
        Массив2.Clear()

        Рекурсия = recursive
        Try
            SearchFile(New DirectoryInfo(startingPath))
            SearchDirectory(New DirectoryInfo(startingPath))
            'Инициализация Массива в класса FileInfo, DirectoryInfo
        Catch e As Exception
        End Try
    End Sub
    Public Sub SearchFile(ByVal dir As DirectoryInfo)
        Try
            'Запрашиваем сначал файлы в надпапке с указанным расширением
            For Each f As FileInfo In dir.GetFiles(Фильтр_файлов)
                'Добавляем их в массив
                Массив.Add(f)
            Next
        Catch e As Exception
            'При возникновении исключения останавливаем проверку
            MsgBox(e.Message)
            Exit Sub
        End Try
        If Рекурсия Then
            'Проверка проходит сначала с более высокой иерархии
            For Each d As DirectoryInfo In dir.GetDirectories
                Try
                    'Запрашиваем вложенные папки
                    SearchFile(d)
                Catch ex As UnauthorizedAccessException

                End Try
            Next
        End If
    End Sub
    Public Sub SearchDirectory(ByVal dir As DirectoryInfo)
        Try
            'Запрашиваем сначал файлы в надпапке с указанным расширением
            For Each f As DirectoryInfo In dir.GetDirectories(Фильтр_файлов)
                'Добавляем их в массив
                Массив2.Add(f)
            Next
        Catch e As Exception
            'При возникновении исключения останавливаем проверку
            Exit Sub
        End Try
        If Рекурсия Then
            'Проверка проходит сначала с более высокой иерархии
            For Each d As DirectoryInfo In dir.GetDirectories
                Try
                    'Запрашиваем вложенные папки
                    SearchDirectory(d)
                Catch ex As UnauthorizedAccessException

                End Try
            Next
        End If
    End Sub
End Class
