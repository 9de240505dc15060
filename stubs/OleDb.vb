' Stand-in for the Jet / OLE DB provider (Windows only; not implemented under Mono), declared in System.Data.OleDb so that
' the program's own calls take it. Called members only, handing on to Mono.Data.Sqlite: the Data Source of the connection
' string names an SQLite file (the Jet password part is ignored), and the Jet functions the SQL uses that SQLite lacks
' (len, mid, right) are registered here.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Implements IDisposable
        Friend ReadOnly Inner As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetLen))
            SqliteFunction.RegisterFunction(GetType(JetMid))
            SqliteFunction.RegisterFunction(GetType(JetRight))
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim file As String = ""
            For Each part As String In connectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                ' Only Data Source is read; Provider and every other key are dropped, where
                ' OleDbConnection requires a Provider.
                If eq > 0 AndAlso part.Substring(0, eq).Trim.ToLower = "data source" Then file = part.Substring(eq + 1).Trim
            Next
            If IO.Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\", "/")
            Inner = New SqliteConnection("Data Source=" & file & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            ' Opening a connection that is already open is let pass, unlike OleDbConnection, which
            ' throws InvalidOperationException.
            If Inner.State <> ConnectionState.Open Then Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Friend ReadOnly Inner As SqliteCommand
        Public ReadOnly Parameters As OleDbParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Inner = New SqliteCommand(JetSql(sql), connection.Inner)
            Parameters = New OleDbParameterCollection(Inner)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly command As SqliteCommand

        Friend Sub New(ByVal owner As SqliteCommand)
            command = owner
        End Sub

        ''' <summary>Jet binds ? placeholders by position, as SQLite does.</summary>
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            command.Parameters.Add(New SqliteParameter With {.Value = value})
            ' The parameter returned is a new empty object, not the one added to the command, so
            ' setting its properties changes nothing, unlike OleDb, which returns the added
            ' parameter.
            Return New OleDbParameter
        End Function
    End Class

    Public Class OleDbParameter
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly adapter As SqliteDataAdapter
        Public ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
            adapter = New SqliteDataAdapter(SelectCommand.Inner)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return adapter.Fill(dataSet, srcTable)
        End Function
    End Class

    Friend Module JetSyntax
        ''' <summary>RIGHT is a join keyword in SQLite: Jet's right(...) outside string literals is called as jetright(...).</summary>
        Friend Function JetSql(ByVal sql As String) As String
            Dim parts() As String = sql.Split("'"c)
            For i As Integer = 0 To parts.Length - 1 Step 2
                parts(i) = Text.RegularExpressions.Regex.Replace(parts(i), "\bright\s*\(", "jetright(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Next
            Return String.Join("'", parts)
        End Function
    End Module

    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return CStr(args(0)).Length
        End Function
    End Class

    ''' <summary>mid(text, start[, length]), 1-based.</summary>
    <SqliteFunction(Name:="mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class JetMid
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            If args.Length > 2 Then Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
            Return Mid(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="jetright", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return Microsoft.VisualBasic.Right(CStr(args(0)), CInt(args(1)))
        End Function
    End Class
End Namespace
