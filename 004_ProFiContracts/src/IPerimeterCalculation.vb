' Receives lengths ls through SetUcritPerimeter and, keyed by id, through SetUiPerimeter. Its
' overloads add either a Boolean affin or an Integer unitCase, chosen by the argument's type, and
' two read-only blade-column flags sit beside them.
Imports System.ComponentModel

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeterCalculation


    ReadOnly Property aIsBladeColumn As Boolean

    ReadOnly Property bIsBladeColumn As Boolean

    Sub SetUcritPerimeter(ByVal ls As Double)
    Sub SetUiPerimeter(ByVal id As String, ByVal ls As Double)
    Sub SetUiPerimeter(ByVal id As String, ByVal ls As Double, ByVal affin As Boolean)
    Sub SetUiPerimeter(ByVal id As String, ByVal ls As Double, ByVal unitCase As Integer)


End Interface
