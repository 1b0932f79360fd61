' Provides overall, X and Y values through GetRoh, GetRohX and GetRohY, with XML values and change
' notification.
Imports System.ComponentModel
Imports SellaVia.Data

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IRho
    Inherits IDataXMLValues
    Inherits INotifyPropertyChanged

    Function GetRoh() As Double
    Function GetRohX() As Double
    Function GetRohY() As Double

End Interface
