Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.SqlDataLayer

    ''' <summary>
    ''' The data access that the domain classes share. Values are passed as parameters and named
    ''' @p0, @p1, … in the SQL text, in the order given. A DataAccess made with
    ''' transactional:=True runs every call in one transaction until Commit.
    ''' </summary>
    Public Class DataAccess
        Implements IDisposable

        ''' <summary>
        ''' Opened in the constructor and released only by Dispose, so each instance holds one open
        ''' connection for its whole life.
        ''' </summary>
        Private ReadOnly _connection As NpgsqlConnection
        ''' <summary>
        ''' Stays Nothing unless the instance was made with transactional:=True; commands then run
        ''' on their own, outside any transaction.
        ''' </summary>
        Private ReadOnly _transaction As NpgsqlTransaction

        Public Sub New(Optional transactional As Boolean = False)
            _connection = New NpgsqlConnection(ConfigurationManager.ConnectionStrings("OPBilling").ConnectionString)
            _connection.Open()
            If transactional Then _transaction = _connection.BeginTransaction()
        End Sub

        Private Function Command(sql As String, args() As Object) As NpgsqlCommand
            ' Passing _transaction ties every command to the open transaction, so nothing shows
            ' until Commit; a Dispose without Commit leaves the work uncommitted.
            Dim cmd As New NpgsqlCommand(sql, _connection, _transaction)
            For i As Integer = 0 To args.Length - 1
                ' Nothing becomes DBNull so that the parameter is sent as SQL NULL: args ("A",
                ' Nothing) give @p0 = 'A' and @p1 = NULL.
                cmd.Parameters.AddWithValue("p" & i, If(args(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function Table(sql As String, ParamArray args() As Object) As DataTable
            Dim result As New DataTable
            ' The reader is closed before the method returns, so the same connection can run the
            ' next command.
            Using reader = Command(sql, args).ExecuteReader()
                result.Load(reader)
            End Using
            Return result
        End Function

        Public Function Scalar(sql As String, ParamArray args() As Object) As Object
            ' Returns Nothing when no row comes back and DBNull when the value is null, so callers
            ' check for both.
            Return Command(sql, args).ExecuteScalar()
        End Function

        Public Function Execute(sql As String, ParamArray args() As Object) As Integer
            ' Returns the number of rows changed; SaveOPBill treats 0 as a missing or cancelled
            ' bill.
            Return Command(sql, args).ExecuteNonQuery()
        End Function

        Public Sub Commit()
            _transaction.Commit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _connection.Dispose()
        End Sub

        ''' <summary>
        ''' Each shared helper opens its own connection outside any transaction, so it never sees
        ''' uncommitted work.
        ''' </summary>
        Public Shared Function GetTable(sql As String, ParamArray args() As Object) As DataTable
            Using db As New DataAccess
                Return db.Table(sql, args)
            End Using
        End Function

        Public Shared Function GetScalar(sql As String, ParamArray args() As Object) As Object
            Using db As New DataAccess
                Return db.Scalar(sql, args)
            End Using
        End Function

        Public Shared Function ExecuteSql(sql As String, ParamArray args() As Object) As Integer
            Using db As New DataAccess
                Return db.Execute(sql, args)
            End Using
        End Function
    End Class

End Namespace
