Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Runs parameterised SQL on the CRM database named by the "CRM" connection string.
    ''' Parameters are given as name, value pairs.
    ''' </summary>
    Friend Module CrmData
        ''' <summary>
        ''' Each call opens its own connection and returns the command holding it, and the caller
        ''' must dispose of both. Parameters pair up as a name at an even index and its value at the
        ''' next, so an odd count fails on the last name.
        ''' </summary>
        Private Function Open(ByVal sql As String, ByVal parameters() As Object) As SqliteCommand
            Dim connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("CRM").ConnectionString)
            connection.Open()
            Dim command As New SqliteCommand(sql, connection)
            For i As Integer = 0 To parameters.Length - 1 Step 2
                command.Parameters.AddWithValue(parameters(i), parameters(i + 1))
            Next
            Return command
        End Function

        Function GetTable(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
            ' Both are in the Using, so the connection that Open opened is closed once the result
            ' is read.
            Using command As SqliteCommand = Open(sql, parameters), connection As SqliteConnection = command.Connection
                Dim table As New DataTable()
                ' Load reads every row here, while the connection is still open.
                table.Load(command.ExecuteReader())
                Return table
            End Using
        End Function

        Function Execute(ByVal sql As String, ByVal ParamArray parameters() As Object) As Integer
            Using command As SqliteCommand = Open(sql, parameters), connection As SqliteConnection = command.Connection
                ' Returns the count of changed rows, which SaveHoliday turns into True when it is
                ' above zero.
                Return command.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
