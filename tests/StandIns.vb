' The databases of the tests, on the SQL Server stand-in that tests/run.sh starts.
Module StandIns
    Public Const Port As String = "14330"
    Public Const Password As String = "cptools-test"

    ' A new database, made from src/schema.sql on first use, as a compact string.
    Public Function NewDatabase() As String
        Return "127.0.0.1," & "t" & Guid.NewGuid().ToString("N") & "," & Port & "," & cptools.ModuleSQL.IsEncryptString(Password, 5, True) & ","
    End Function

    Public Sub Execute(compact As String, sql As String)
        Using connection As New SqlConnection(cptools.ModuleSQL.exp_sql_ConnectionString(False, compact, ""))
            connection.Open()
            Call New SqlCommand(sql, connection).ExecuteNonQuery()
        End Using
    End Sub

    ' The rows of a query, each as its columns' values joined by "|".
    Public Function Rows(compact As String, sql As String) As List(Of String)
        Dim result As New List(Of String)
        Using connection As New SqlConnection(cptools.ModuleSQL.exp_sql_ConnectionString(False, compact, ""))
            connection.Open()
            Using reader As SqlDataReader = New SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    result.Add(String.Join("|", values))
                End While
            End Using
        End Using
        Return result
    End Function
End Module
