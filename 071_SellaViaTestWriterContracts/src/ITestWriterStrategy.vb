''' <summary>
''' One way of writing the source of a unit test.
''' </summary>
Public Interface ITestWriterStrategy
    Function GetTest() As String
End Interface
