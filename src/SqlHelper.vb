' Runs SQL text against a connection string, opening a new connection for each call and attaching
' the given SqlParameter objects. ExecuteReader gives the open connection to the returned reader,
' so the caller must dispose the reader to close it. ExecuteNonQuery closes its connection itself.
Imports System.Data.SqlClient

Public NotInheritable Class SqlHelper
    Private Sub New()
    End Sub

    Public Shared Function ExecuteReader(ConnectionString As String, Procedure As String, ParamArray ParameterValues() As Object) As SqlDataReader
        Dim cConn As SqlConnection = New SqlConnection(ConnectionString)
        cConn.Open()

        Try
            Dim comm As SqlCommand = New SqlCommand(Procedure, cConn)
            Dim par As SqlParameter
            ' Each ParamArray item is cast to SqlParameter here, so passing any other type throws
            ' InvalidCastException.
            For Each par In ParameterValues
                comm.Parameters.Add(par)
            Next

            Return comm.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            ' No reader owns the connection yet, so it is closed here.
            cConn.Close()
            Throw
        End Try
    End Function

    Public Shared Sub ExecuteNonQuery(ConnectionString As String, Procedure As String, ParamArray ParameterValues() As Object)

        Dim cConn As SqlConnection = New SqlConnection(ConnectionString)
        cConn.Open()

        Try
            Dim comm As SqlCommand = New SqlCommand(Procedure, cConn)
            Dim par As SqlParameter
            For Each par In ParameterValues
                comm.Parameters.Add(par)
            Next

            comm.ExecuteNonQuery()
        Finally
            cConn.Close()
        End Try
    End Sub

End Class
