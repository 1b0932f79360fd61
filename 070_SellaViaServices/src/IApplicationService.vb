Imports SellaVia.Common

''' <summary>
''' The services of one runtime of the program.
''' </summary>
Public Interface IApplicationService
    ReadOnly Property CurrentRuntime As Integer
    Function CreateNewRuntime() As IApplicationService
    Function GetService(Of T As {Class, IService})() As T
    ''' <summary>
    ''' The service registered as T, seen as R.
    ''' </summary>
    Function GetService(Of T As {Class, IService, R}, R As Class)() As R
End Interface
