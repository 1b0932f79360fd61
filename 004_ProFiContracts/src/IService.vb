Imports System.ComponentModel
Imports SellaVia.Common

''' <summary>
''' This carries the same simple name as SellaVia.Common.IService. Inside ProFi.Contracts an
''' unqualified IService resolves to this one.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IService
    Inherits SellaVia.Common.IService
    Inherits IDisposable

    ''' <summary>
    ''' Called by the application service once loading has finished.
    ''' </summary>
    Sub OnApplicationServiceLoadFinished(sender As IApplicationService)

End Interface
