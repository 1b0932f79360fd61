''' <summary>
''' The program's database: readDataTable runs a command (a stored query with its parameters) and
''' returns the rows as a table named tableName.
''' </summary>
Public Interface IDatabaseService
    Inherits ProFi.Contracts.IService

    Function readDataTable(ByVal command As IDbCommand, ByVal tableName As String) As DataTable

End Interface
