''' <summary>
''' Writes the source of a unit test from the last calculation.
''' </summary>
Public Interface ITestWriterService
    ''' <summary>
    ''' Raised when a new test can be fetched with GetTest.
    ''' </summary>
    Event WriteTest As EventHandler
    Function GetTest() As String
End Interface
