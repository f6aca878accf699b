Imports Mono.Data.Sqlite

''' <summary>
''' Runs commands against the SQLite database that a connection string names.
''' </summary>
Public Class clsDataAccessLayer

    ''' <summary>
    ''' Opens the database, runs the command and returns every row it gives.
    ''' </summary>
    Public Shared Function GetDatatable(ByVal strConnectionString As String, ByVal cmdType As CommandType, ByVal strCommandText As String) As DataTable
        Dim dtResult As New DataTable
        Using objConnection As New SqliteConnection(strConnectionString)
            Using objCommand As New SqliteCommand(strCommandText, objConnection)
                objCommand.CommandType = cmdType
                Using objAdapter As New SqliteDataAdapter(objCommand)
                    objAdapter.Fill(dtResult)
                End Using
            End Using
        End Using
        Return dtResult
    End Function

End Class
