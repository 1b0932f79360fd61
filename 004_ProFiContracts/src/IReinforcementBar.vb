' Settable bar with a WPF Vector3D insertion point and direction, length, diameter, element-type
' string and movable flag.
Imports System.Windows.Media.Media3D

Public Interface IReinforcementBar

    Property InsertionPoint As Vector3D
    Property Direction As Vector3D
    Property Length As Double
    Property Diameter As Double
    Property ElementType As String
    Property IsMovable As Boolean


End Interface
