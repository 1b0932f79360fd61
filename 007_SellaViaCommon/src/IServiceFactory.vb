Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IServiceFactory
    ''' <summary>
    ''' The factory takes no arguments, and callers see the result only through IService.
    ''' </summary>
    Function CreateService() As IService
End Interface
