Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    ' Runs the Domain classes' queries on the database of web.config's "HospitalDB" connection string;
    ' the values are handed on as the parameters @p0, @p1, ...
    Friend Module DataAccess

        Friend Function GetDataTable(ByVal sQuery As String, ByVal ParamArray oValues() As Object) As DataTable
            Dim oTable As New DataTable
            Using oConnection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("HospitalDB").ConnectionString)
                Using oCommand As New NpgsqlCommand(sQuery, oConnection)
                    For i As Integer = 0 To oValues.Length - 1
                        oCommand.Parameters.AddWithValue("p" & i, oValues(i))
                    Next
                    Using oAdapter As New NpgsqlDataAdapter(oCommand)
                        oAdapter.Fill(oTable)
                    End Using
                End Using
            End Using
            Return oTable
        End Function

    End Module

End Namespace
