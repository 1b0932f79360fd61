' Named set of stud-rail positions with Clear and maximum and minimum tangential distances at a
' given distance from the insert point.
Imports System.ComponentModel
Imports SellaVia.Math

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IStudrailPositions

    ReadOnly Property Name As String
    ReadOnly Property PositionList As List(Of IStudrailPosition)
    Sub Clear()

    Function GetMaxTangentialDistance(ByVal distanceFromInsertPoint As Double) As Double
    Function GetMinTangentialDistance(ByVal distanceFromInsertPoint As Double) As Double

End Interface
