' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Provider=Microsoft.Jet.OLEDB.4.0),
' which this system lacks. The same type names take the program's SQL to SQLite through
' Mono.Data.Sqlite: the file named by Data Source is opened (Provider and the Jet password are
' ignored), and Jet's len, mid, left and right are added as SQLite functions (left( and right(
' get quoted, as SQLite reads them as join keywords).
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Shared Sub New()
            For Each t As Type In {GetType(JetLen), GetType(JetMid), GetType(JetLeft), GetType(JetRight)}
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim jet As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            '程序的路径用\分隔，SQLite不经MONO_IOMAP
            Dim sjk As String = CStr(jet("Data Source")).Replace("\", IO.Path.DirectorySeparatorChar)
            Sqlite = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = sjk, .FailIfMissing = True}.ConnectionString)
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal connection As OleDbConnection)
            'SQLite把left(、right(当作联接的关键字，带引号才是函数名；字符串常量里的不动
            Dim sql As String = Regex.Replace(selectCommandText, "'[^']*'|\b(left|right)\s*\(",
                Function(m) If(m.Groups(1).Success, """" & m.Groups(1).Value & """(", m.Value), RegexOptions.IgnoreCase)
            adapter = New SqliteDataAdapter(sql, connection.Sqlite)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return adapter.Fill(dataSet, srcTable)
        End Function
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            ' Unlike Jet, a command text here goes to SQLite as written, without the quoting of
            ' left( and right( that the data adapter applies.
            command = New SqliteCommand(cmdText, connection.Sqlite)
            Parameters = New OleDbParameterCollection With {.Sqlite = command.Parameters}
        End Sub

        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        Public Sub Dispose()
            command.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Sqlite As SqliteParameterCollection

        'Jet的参数按位置对应?，名字不算
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Sqlite.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    'Jet的字符串函数，与VB的同名函数一样；参数为Null时得Null
    <SqliteFunction(Name:="len")>
    Friend Class JetLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Len(CStr(args(0)))
        End Function
    End Class

    <SqliteFunction(Name:="mid")>
    Friend Class JetMid
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            ' All three arguments are read, so mid here needs a length, whereas Jet's Mid also
            ' accepts just the string and the start.
            Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
        End Function
    End Class

    <SqliteFunction(Name:="left")>
    Friend Class JetLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Microsoft.VisualBasic.Left(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="right")>
    Friend Class JetRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Microsoft.VisualBasic.Right(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

End Namespace
