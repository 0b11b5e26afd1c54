Imports System.Data.SqlClient

''' <summary>
''' Runs stored procedures for the classes that JalnoZo scripts. A call whose command has a
''' connection runs on it; otherwise it opens one of its own from ConnectionString, which a
''' program sets once for all the generated classes.
''' </summary>
Public Class SQLServer

    Private Shared m_ConnectionString As String

    Public Shared Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal Value As String)
            m_ConnectionString = Value
        End Set
    End Property

    Public Function ExecuteNonQuery_StoredProcedure(ByVal Name As String, ByVal Command As SqlCommand) As Integer
        Dim OwnConnection As Boolean = PrepareCommand(Name, Command)
        Try
            Return Command.ExecuteNonQuery()
        Finally
            If OwnConnection Then Command.Connection.Close()
        End Try
    End Function

    Public Function ExecuteDataTable_StoredProcedure(ByVal Name As String) As DataTable
        Return ExecuteDataTable_StoredProcedure(Name, New SqlCommand)
    End Function

    Public Function ExecuteDataTable_StoredProcedure(ByVal Name As String, ByVal Command As SqlCommand) As DataTable
        Dim OwnConnection As Boolean = PrepareCommand(Name, Command)
        Dim Table As New DataTable(Name)
        Try
            Dim Adapter As New SqlDataAdapter(Command)
            Adapter.Fill(Table)
        Finally
            If OwnConnection Then Command.Connection.Close()
        End Try
        Return Table
    End Function

    ''' <summary>
    ''' Sets the command to call the procedure and opens a connection of its own when the command
    ''' brings none; returns True when it did.
    ''' </summary>
    Private Function PrepareCommand(ByVal Name As String, ByVal Command As SqlCommand) As Boolean
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = Name
        If Command.Connection IsNot Nothing Then Return False
        Command.Connection = New SqlConnection(m_ConnectionString)
        Command.Connection.Open()
        Return True
    End Function

End Class
