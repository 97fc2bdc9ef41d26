' Stand-in for Byd.Connection.DataAccess (an outside data-access library that can't be had).
' One shared connection per process over Npgsql to PostgreSQL; the connection string is the
' program's configuration (connectionStrings "LabelPrintClient").
Imports System.Configuration
Imports Npgsql

Namespace Byd.Connection

    Public Class DataAccess
        Implements IDisposable

        Private Shared s_Instance As DataAccess
        Private ReadOnly m_Connection As NpgsqlConnection
        Private m_Transaction As NpgsqlTransaction

        ''' <summary>The process's shared instance (the one the program's queries run in).</summary>
        Public Shared Function GetInstance() As DataAccess
            If s_Instance Is Nothing OrElse s_Instance.m_Connection Is Nothing Then
                s_Instance = New DataAccess()
            End If
            Return s_Instance
        End Function

        ''' <summary>A new instance has its own connection, apart from the shared one.</summary>
        Public Sub New()
            m_Connection = New NpgsqlConnection(ConnectionString)
        End Sub

        Public Shared ReadOnly Property ConnectionString As String
            Get
                Return ConfigurationManager.ConnectionStrings("LabelPrintClient").ConnectionString
            End Get
        End Property

        Friend ReadOnly Property Transaction As NpgsqlTransaction
            Get
                Return m_Transaction
            End Get
        End Property

        Friend Function OpenConnection() As NpgsqlConnection
            If m_Connection.State <> ConnectionState.Open Then m_Connection.Open()
            Return m_Connection
        End Function

        Public Function CreatePreparedQuery(sql As String) As PreparedQuery
            Return New PreparedQuery(Me, sql)
        End Function

        Public Sub BeginTransaction()
            If m_Transaction IsNot Nothing Then Throw New InvalidOperationException("A transaction is already open.")
            m_Transaction = OpenConnection().BeginTransaction()
        End Sub

        Public Sub Commit()
            If m_Transaction Is Nothing Then Return
            m_Transaction.Commit()
            m_Transaction = Nothing
        End Sub

        ''' <summary>Rolls back the open transaction; after a Commit there is none, and nothing happens.</summary>
        Public Sub Rollback()
            If m_Transaction Is Nothing Then Return
            Try
                m_Transaction.Rollback()
            Finally
                m_Transaction = Nothing
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Rollback()
            m_Connection.Close()
        End Sub

    End Class

End Namespace
