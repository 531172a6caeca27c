' Stand-in for the OLE DB provider (System.Data.OleDb and the Jet/ACE engine), which Mono does
' not implement: only the members that EMA's DataBase and MainForm call, compiled into EMA as
' source so that it is bound before System.Data's types of the same names. The work is done by
' SQLite through Mono.Data.Sqlite, behaving as Jet does where the code relies on it: parameters
' bind by position, "SELECT TOP n" returns at most n rows, Data Source may be quoted and use
' backslashes.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend Connection As SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                If Connection Is Nothing Then Return ConnectionState.Closed
                Return Connection.State
            End Get
        End Property

        Public Sub Open()
            Dim match As Match = Regex.Match(ConnectionString, "Data Source\s*=\s*(""[^""]*""|[^;]*)", RegexOptions.IgnoreCase)
            Dim path As String = match.Groups(1).Value.Trim(""""c).Replace("\"c, "/"c)
            If Not IO.File.Exists(path) Then
                Throw New IO.FileNotFoundException("Could not find file '" & path & "'.")
            End If
            Connection = New SqliteConnection("Data Source=" & path)
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Connection.BeginTransaction())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Friend ReadOnly Transaction As SqliteTransaction

        Friend Sub New(ByVal transaction As SqliteTransaction)
            Me.Transaction = transaction
        End Sub

        Public Sub Commit()
            Transaction.Commit()
        End Sub

        Public Sub Rollback()
            Transaction.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Transaction.Dispose()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly list As New List(Of OleDbParameter)

        Default Public ReadOnly Property Item(ByVal name As String) As OleDbParameter
            Get
                Return list.Find(Function(p) p.ParameterName = name)
            End Get
        End Property

        Public Function Contains(ByVal name As String) As Boolean
            Return list.Exists(Function(p) p.ParameterName = name)
        End Function

        Public Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            list.Add(parameter)
            Return parameter
        End Function

        Public Sub Clear()
            list.Clear()
        End Sub

        Friend ReadOnly Property Items As List(Of OleDbParameter)
            Get
                Return list
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = CreateCommand()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(CreateCommand().ExecuteReader())
        End Function

        ''' <summary>
        ''' Jet's SQL as SQLite takes it: every @name outside quotes becomes a positional "?",
        ''' bound to the parameters in the order they were added, and TOP n becomes LIMIT n.
        ''' </summary>
        Private Function CreateCommand() As SqliteCommand
            Dim sql As String = Regex.Replace(CommandText, "'(?:[^']|'')*'|@\w+", Function(m) If(m.Value.StartsWith("@"), "?", m.Value))
            Dim top As Match = Regex.Match(sql, "^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
            If top.Success Then
                sql = "SELECT " & sql.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
            End If
            Dim command As New SqliteCommand(sql, Connection.Connection)
            If Transaction IsNot Nothing Then command.Transaction = Transaction.Transaction
            For Each parameter As OleDbParameter In Parameters.Items
                command.Parameters.Add(New SqliteParameter() With {.Value = parameter.Value})
            Next
            Return command
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

End Namespace
