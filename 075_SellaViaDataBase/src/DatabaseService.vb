Imports System.IO

''' <summary>
''' Answers the stored queries of the program database from DataBase.xml beside this assembly, as
''' no Access (Jet/ACE) database can be opened here. A query selects the rows of its table whose
''' columns equal the command's parameters, taken in order; text is compared ignoring case as
''' Access does.
''' </summary>
Public Class DatabaseService
    Implements IDatabaseService

    ''' <summary>
    ''' Stored query name → table, then the columns its parameters are compared with.
    ''' </summary>
    Private Shared ReadOnly m_queries As New Dictionary(Of String, String()) From {
        {"QueryVarEnums", {"TAB_VALUEVARENUM"}},
        {"QueryVarNameByNameAndCase", {"TAB_VARNAMES", "VarProperty", "DesignCode", "Case"}},
        {"QueryValueRangeByName", {"TAB_VALUERANGE", "VarName", "DesignCode", "Case"}}}

    Private m_data As DataSet = Nothing

    Public ReadOnly Property Name As String Implements IDatabaseService.Name
        Get
            Return Me.GetType().FullName
        End Get
    End Property

    Private ReadOnly Property Data As DataSet
        Get
            If m_data Is Nothing Then
                m_data = New DataSet()
                m_data.ReadXml(Path.Combine(Path.GetDirectoryName(GetType(DatabaseService).Assembly.Location), "DataBase.xml"))
            End If
            Return m_data
        End Get
    End Property

    Public Function readDataTable(command As IDbCommand, tableName As String) As DataTable Implements IDatabaseService.readDataTable
        Dim query As String() = m_queries(command.CommandText)
        Dim source As DataTable = Data.Tables(query(0))
        Dim result As DataTable = source.Clone()
        result.TableName = tableName
        For Each row As DataRow In source.Rows
            Dim isMatch As Boolean = True
            For i As Integer = 1 To query.Length - 1
                isMatch = isMatch AndAlso IsEqual(row(query(i)), CType(command.Parameters(i - 1), IDataParameter).Value)
            Next
            If isMatch Then result.ImportRow(row)
        Next
        Return result
    End Function

    Private Shared Function IsEqual(value As Object, parameter As Object) As Boolean
        If TypeOf value Is String Then Return String.Equals(CStr(value), CStr(parameter), StringComparison.OrdinalIgnoreCase)
        Return Object.Equals(value, Convert.ChangeType(parameter, value.GetType()))
    End Function

    Public Sub OnApplicationServiceLoadFinished(sender As ProFi.Contracts.IApplicationService) Implements IDatabaseService.OnApplicationServiceLoadFinished
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_data?.Dispose()
        m_data = Nothing
    End Sub

End Class
