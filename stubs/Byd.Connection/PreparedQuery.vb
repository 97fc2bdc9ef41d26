' Stand-in for Byd.Connection.PreparedQuery (an outside data-access library that can't be had).
' Runs one SQL text with ":name" parameters through Npgsql, inside the DataAccess's open transaction.
' Access writes names in brackets ([Table].[Column]): they are passed on unbracketed.
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Namespace Byd.Connection

    Public Class PreparedQuery
        Implements IDisposable

        Private ReadOnly m_Owner As DataAccess
        Private ReadOnly m_Sql As String
        Private ReadOnly m_Values As New Dictionary(Of String, Object)
        Private ReadOnly m_RowParameters As New List(Of String)

        Friend Sub New(owner As DataAccess, sql As String)
            m_Owner = owner
            m_Sql = ToPostgreSql(sql)
        End Sub

        ''' <summary>
        ''' Access writes "UPDATE T SET T.col = …"; PostgreSQL takes the SET columns without the table name.
        ''' Access's Now() is the clock when it runs; PostgreSQL's now() stays at the transaction's start.
        ''' </summary>
        Private Shared Function ToPostgreSql(sql As String) As String
            sql = Regex.Replace(sql, "\bNow\(\)", "clock_timestamp()", RegexOptions.IgnoreCase)
            Dim update = Regex.Match(sql, "^\s*UPDATE\s+(\w+)\s+SET\b(.*?)(\bWHERE\b|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not update.Success Then Return sql
            Dim setList = Regex.Replace(update.Groups(2).Value, "\b" & update.Groups(1).Value & "\.(\w+\s*=)", "$1", RegexOptions.IgnoreCase)
            Return sql.Substring(0, update.Groups(2).Index) & setList & sql.Substring(update.Groups(2).Index + update.Groups(2).Length)
        End Function

        ''' <summary>Declares a parameter that Insert fills from the column of the same name.</summary>
        Public Sub SetString(name As String)
            If Not m_RowParameters.Contains(name) Then m_RowParameters.Add(name)
        End Sub

        ''' <summary>Sets a parameter's value.</summary>
        Public Sub SetString(name As String, value As String)
            m_Values(name) = value
        End Sub

        Private Shared ReadOnly s_BracketedName As New Text.RegularExpressions.Regex("'(?:[^']|'')*'|\[(\w+)\]")

        Private Function CreateCommand() As NpgsqlCommand
            Dim sql = s_BracketedName.Replace(m_Sql, Function(m) If(m.Groups(1).Success, m.Groups(1).Value, m.Value))
            Dim command As New NpgsqlCommand(sql, m_Owner.OpenConnection(), m_Owner.Transaction)
            For Each pair In m_Values
                AddValue(command, pair.Key, pair.Value)
            Next
            Return command
        End Function

        Private Shared Sub AddValue(command As NpgsqlCommand, name As String, value As Object)
            ' Sent untyped, so that the server gives the text the column's type.
            Dim parameter As New NpgsqlParameter(name, NpgsqlDbType.Unknown)
            parameter.Value = If(value Is Nothing OrElse IsDBNull(value), CObj(DBNull.Value), CObj(value.ToString()))
            command.Parameters.Add(parameter)
        End Sub

        Public Function Fill(table As DataTable) As Integer
            Using command = CreateCommand(), adapter As New NpgsqlDataAdapter(command)
                Return adapter.Fill(table)
            End Using
        End Function

        Public Function GetFirstRow() As DataRow
            Dim table As New DataTable()
            If Fill(table) = 0 Then Return Nothing
            Return table.Rows(0)
        End Function

        Public Function ExecuteNoQuery() As Integer
            Using command = CreateCommand()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Runs the statement once per row, the declared parameters taken from the row (afterwards they hold the last row's values).</summary>
        Public Sub Insert(table As DataTable)
            For Each row As DataRow In table.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                For Each name In m_RowParameters
                    m_Values(name) = row(name)
                Next
                ExecuteNoQuery()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
