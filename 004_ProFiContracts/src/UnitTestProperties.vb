''' <summary>
''' Settings of the unit tests: Directory is the folder of their data (the Excel comparison tests read
''' their workbooks from its subfolder ExcelTests and save the .hdb files beside); by default the folder
''' the tests run in.
''' </summary>
Public NotInheritable Class UnitTestProperties

    Private Sub New()
    End Sub

    Public Shared Property Directory As String = AppDomain.CurrentDomain.BaseDirectory

End Class
