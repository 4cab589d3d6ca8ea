Imports System.Configuration
Imports MySqlConnector

Namespace Cylaza.Mediware.CAS.Domain

    ' Runs the business classes' SQL on the EMR database of web.config's connection string "EMR";
    ' the values fill the statement's ? parameters in order, Nothing as NULL.
    Friend Module Db

        ''' <summary>
        ''' The whole result is loaded inside Run, so the rows are in memory before the connection
        ''' closes.
        ''' </summary>
        Function Table(sql As String, ParamArray values() As Object) As DataTable
            Return Run(sql, values, Function(command)
                                        Dim result As New DataTable
                                        result.Load(command.ExecuteReader())
                                        Return result
                                    End Function)
        End Function

        ''' <summary>
        ''' Returns the row count ExecuteNonQuery reports, which the business methods compare with
        ''' zero.
        ''' </summary>
        Function Execute(sql As String, ParamArray values() As Object) As Integer
            Return Run(sql, values, Function(command) command.ExecuteNonQuery())
        End Function

        ''' <summary>
        ''' Each call opens its own connection, so two calls never share a transaction.
        ''' </summary>
        Private Function Run(Of T)(sql As String, values() As Object, work As Func(Of MySqlCommand, T)) As T
            Using connection As New MySqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString),
                  command As New MySqlCommand(sql, connection)
                For Each value In values
                    ' The parameters are unnamed and fill the ?s by position, so the values must
                    ' follow the order of the ?s in the SQL; a Nothing is sent as DBNull.
                    command.Parameters.Add(New MySqlParameter With {.Value = If(value, DBNull.Value)})
                Next
                connection.Open()
                ' work must finish with the reader or count before the Using disposes the command
                ' and connection.
                Return work(command)
            End Using
        End Function

    End Module

End Namespace
