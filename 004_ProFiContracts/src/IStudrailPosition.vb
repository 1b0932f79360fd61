' Insert point and direction as Vector2D, comparable so that positions can be ordered.
Imports System.ComponentModel
Imports SellaVia.Math

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IStudrailPosition
    Inherits IComparable(Of IStudrailPosition)

    ReadOnly Property InsertPoint() As Vector2D
    ReadOnly Property Direction As Vector2D


End Interface
