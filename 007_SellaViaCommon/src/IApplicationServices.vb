Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IApplicationServices
    Function GetService(ByVal serviceType As Type) As IService
    Sub AddService(ByVal serviceType As Type)
    ''' <summary>
    ''' AddService takes either a Type or an existing IService instance, while RemoveService accepts
    ''' only a Type.
    ''' </summary>
    Sub AddService(ByVal service As IService)
    Sub RemoveService(ByVal serviceType As Type)
End Interface
