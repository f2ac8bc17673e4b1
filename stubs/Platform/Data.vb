' Stand-in for the platform's data access: parameterised SQL over System.Data.SqlClient, with the
' connection string that the site registers in its IoC container at start.
Imports System.Data.SqlClient
Imports CommonServiceLocator
Imports Microsoft.Extensions.Configuration

Namespace Intelledox.Common

    Friend Module Db

        Private Function ConnectionString() As String
            Return ServiceLocator.Current.GetInstance(Of IConfigurationRoot)()("ConnectionStrings:DefaultConnection")
        End Function

        Private Function Command(connection As SqlConnection, sql As String, args() As Object) As SqlCommand
            Dim comm As New SqlCommand(sql, connection)
            For i = 0 To args.Length - 1
                comm.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return comm
        End Function

        ''' <summary>Runs a query; each row is a dictionary keyed by column name, any case.</summary>
        Public Function Rows(sql As String, ParamArray args() As Object) As List(Of Dictionary(Of String, Object))
            Dim result As New List(Of Dictionary(Of String, Object))
            Using connection As New SqlConnection(ConnectionString())
                connection.Open()
                Using reader = Command(connection, sql, args).ExecuteReader()
                    While reader.Read()
                        Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                        For i = 0 To reader.FieldCount - 1
                            row(reader.GetName(i)) = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
                        Next
                        result.Add(row)
                    End While
                End Using
            End Using
            Return result
        End Function

        Public Function Scalar(sql As String, ParamArray args() As Object) As Object
            Dim found = Rows(sql, args)
            If found.Count = 0 Then Return Nothing
            Return found(0).Values.First()
        End Function

        Public Sub Execute(sql As String, ParamArray args() As Object)
            Using connection As New SqlConnection(ConnectionString())
                connection.Open()
                Command(connection, sql, args).ExecuteNonQuery()
            End Using
        End Sub

    End Module

End Namespace
