Imports SellaVia.Common

''' <summary>
''' Collects the text report that a calculation writes.
''' </summary>
Public Interface IReportingService
    Inherits IService

    ''' <summary>
    ''' Raised when the report has new text to show.
    ''' </summary>
    Event WriteReport As EventHandler
    Sub Clear()
    Function GetReport() As String
    Sub Refresh()
    Sub Write(ByVal text As String)
    Sub WriteLine(ByVal text As String)
    Sub WriteLine()
End Interface
