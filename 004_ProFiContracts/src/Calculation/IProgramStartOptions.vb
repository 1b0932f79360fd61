' Groups a point list, an XY base point, an angle and a flag, all settable.
Imports SellaVia.Math
Namespace Calculation
Public Interface IProgramStartOptions
    Property Options3Dc As PointDList
    Property XYBasePoint As PointD
    Property Angle As Double
    Property SetOpenOld As Boolean
End Interface
End Namespace
