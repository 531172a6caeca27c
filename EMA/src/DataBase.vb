Imports System.Data.OleDb

''' <summary>
''' Wraps one OleDbConnection and one reused OleDbCommand. Expected order: New, then psDBOpen, then
''' parameter calls, then pfExecuteNonQuery or pfExecuteReader, then psDBClose or Dispose. A
''' transaction may be opened with psTransaction and ended with psCommit or psRollBack.
''' </summary>
Public Class DataBase
    Implements IDisposable

    ''' <summary>
    ''' Read on every psDBOpen, so a new value set here takes effect at the next open.
    ''' </summary>
    Public mstrConection As String

    ''' <summary>
    ''' cn and cm are created together and cleared together; every method except the constructor and
    ''' psDBClose needs psDBOpen first, or cm or cn is Nothing and the call throws
    ''' NullReferenceException.
    ''' </summary>
    Private cn As OleDbConnection
    Private cm As OleDbCommand
    ''' <summary>
    ''' Holds a value only between psTransaction and psCommit or psRollBack.
    ''' </summary>
    Private tr As OleDbTransaction

    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first one.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="strConect"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strConect As String)
        Try
            ' No connection is made here; connecting waits until psDBOpen.
            mstrConection = strConect

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' DBオープン
    ''' </summary>
    ''' <remarks>DBオープン</remarks>
    Public Sub psDBOpen()
        Try
            If IsNothing(cn) = False Then
                ' A Closed connection falls through and is reopened, keeping the same command.
                ' Every other state returns at once, including Broken, so a broken connection is
                ' not reopened here.
                Select Case cn.State
                    Case ConnectionState.Closed
                    Case ConnectionState.Broken, ConnectionState.Connecting, ConnectionState.Executing, ConnectionState.Fetching, ConnectionState.Open
                        If IsNothing(cm) = False Then
                            ' An already-open connection is reused, but its old parameters are
                            ' cleared first.
                            cm.Parameters.Clear()
                        End If
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
            Else
                ' After psDBClose both objects are Nothing, so the next open builds a fresh pair.
                cn = New OleDbConnection
                cm = New OleDbCommand
            End If

            cn.ConnectionString = mstrConection
            cn.Open()
            ' The command is bound only after Open succeeds; if Open throws, cm keeps no
            ' connection.
            cm.Connection = cn

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' DBクローズ
    ''' </summary>
    ''' <remarks>DBクローズ</remarks>
    Public Sub psDBClose()
        Try
            ' Parameters are cleared, then both objects are dropped. An open transaction in tr is
            ' not ended here.
            If IsNothing(cm) = False Then
                cm.Parameters.Clear()

            End If
            cm = Nothing
            If IsNothing(cn) = False Then
                cn.Close()
            End If
            cn = Nothing

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' パラメータ
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <param name="objType"></param>
    ''' <remarks>パラメータ設定</remarks>
    Public Sub psMakeParameter(ByVal strName As String, ByVal objType As OleDbType)
        Try
            ' Adds a typed parameter with no value only when the name is new; a duplicate name is
            ' ignored and keeps its old type. For plain-text commands OLE DB binds parameters by
            ' position to "?" marks, so the order of adding matters, and names serve only for
            ' lookup here.
            If cm.Parameters.Contains(strName) = False Then
                Dim prm As OleDbParameter
                Try
                    prm = New OleDbParameter
                    prm.ParameterName = strName
                    prm.OleDbType = objType
                    cm.Parameters.Add(prm)
                Catch ex As Exception
                    Throw
                Finally
                    prm = Nothing
                End Try
            Else

            End If
        Catch ex As Exception
            Throw
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' パラメータのデータを設定
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <param name="strData"></param>
    ''' <remarks></remarks>
    Public Sub psSetParameterData(ByVal strName As String, ByVal strData As String)
        Try

            ' Only sets the value of a parameter that already exists; an unknown name is ignored
            ' without error.
            If cm.Parameters.Contains(strName) = False Then
            Else
                cm.Parameters(strName).Value = strData

            End If
        Catch ex As Exception
            Throw
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' パラメータのデータを設定
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <param name="objData"></param>
    ''' <remarks></remarks>
    Public Sub psSetParameter(ByVal strName As String, ByVal objType As OleDb.OleDbType, ByVal objData As Object)
        Try

            ' Acts as an upsert: a new name is added with its type and value, while an existing
            ' name gets only its value replaced and keeps its first type.
            If cm.Parameters.Contains(strName) = False Then
                Dim prm As OleDbParameter
                Try
                    prm = New OleDbParameter
                    prm.ParameterName = strName
                    prm.OleDbType = objType
                    prm.Value = objData
                    cm.Parameters.Add(prm)
                Catch ex As Exception
                    Throw
                Finally
                    prm = Nothing
                End Try
            Else
                cm.Parameters(strName).Value = objData
            End If
        Catch ex As Exception
            Throw
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' パラメータのデータを設定
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <param name="strData"></param>
    ''' <remarks></remarks>
    Public Sub psSetParameter(ByVal strName As String, ByVal objType As OleDb.OleDbType, ByVal strData() As String)
        Try

            If cm.Parameters.Contains(strName) = False Then
                Dim prm As OleDbParameter
                Try
                    prm = New OleDbParameter
                    prm.ParameterName = strName
                    prm.OleDbType = objType
                    ' Both branches join the array with commas, so {"1","2","3"} becomes the
                    ' single value "1,2,3" whatever the type.
                    Select Case objType
                        Case OleDbType.BigInt, OleDbType.IDispatch, OleDbType.Numeric, OleDbType.Single, OleDbType.SmallInt, OleDbType.TinyInt, OleDbType.Binary, OleDbType.UnsignedBigInt, OleDbType.UnsignedInt, OleDbType.Decimal, OleDbType.Double, OleDbType.Currency, OleDbType.UnsignedSmallInt, OleDbType.UnsignedTinyInt
                            prm.Value = Join(strData, ",")
                        Case Else
                            prm.Value = Join(strData, ",")
                    End Select

                    cm.Parameters.Add(prm)
                Catch ex As Exception
                    Throw
                Finally
                    prm = Nothing
                End Try
            Else
                ' An existing parameter also gets the joined string and keeps its earlier type.
                cm.Parameters(strName).Value = Join(strData, ",")
            End If
        Catch ex As Exception
            Throw
        Finally

        End Try
    End Sub

    Public Sub psParameterClear()
        Try

            ' Parameters stay on the shared command between statements, so clear them before
            ' building one with a different parameter list.
            cm.Parameters.Clear()

        Catch ex As Exception
            Throw
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 行に影響のあるSQL文の実行
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pfExecuteNonQuery(ByVal strSQL As String) As Integer
        Try
            cm.CommandText = strSQL
            ' Returns the affected row count. Parameters set earlier stay on cm and are sent again
            ' with the next statement unless cleared.
            Return cm.ExecuteNonQuery()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DataBaseと接続し、SQL文を実行してます
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <remarks></remarks>
    Public Function pfExecuteReader(ByVal strSQL As String) As OleDbDataReader
        Try
            cm.CommandText = strSQL
            ' The reader keeps the connection busy, so the caller must close it before running
            ' another statement on this object.
            Return cm.ExecuteReader()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub psTransaction()


        Try
            ' Starts the transaction on the open connection. cm must carry it, because OLE DB
            ' rejects commands on a connection that has a pending transaction unless they are
            ' enlisted in it.
            tr = cn.BeginTransaction
            cm.Transaction = tr

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub psCommit()
        Try
            ' With no active transaction this does nothing.
            If IsNothing(tr) = False Then
                tr.Commit()
            End If
        Catch ex As Exception
            Throw
        Finally
            ' The Finally block disposes and clears tr even if Commit throws, so a later
            ' psTransaction starts clean.
            If IsNothing(tr) = False Then
                tr.Dispose()
            End If
            tr = Nothing
        End Try
    End Sub

    Public Sub psRollBack()
        Try
            If IsNothing(tr) = False Then
                tr.Rollback()
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Like psCommit, tr is always disposed and cleared, even when Rollback fails.
            If IsNothing(tr) = False Then
                tr.Dispose()
            End If
            tr = Nothing
        End Try
    End Sub

#Region "IDisposable Support"
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not checked, so both paths close the connection, and only once.
        If Not Me.disposedValue Then
            psDBClose()
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Tells the garbage collector not to finalize this object once it has been disposed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
