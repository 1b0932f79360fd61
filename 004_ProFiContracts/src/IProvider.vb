' Exposes a Current value of type T, with change notification and XML data values.
Imports System.ComponentModel
Imports SellaVia.Data


<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IProvider(Of T)
    Inherits INotifyPropertyChanged, IDataXMLValues

    ReadOnly Property Current As T


End Interface
