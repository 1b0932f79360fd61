Imports System.ComponentModel

''' <summary>
''' A program option; Value is the current setting.
''' </summary>
Public Interface IOption
    ReadOnly Property Value As Object
End Interface

Public Interface IOption(Of T)
    Inherits IOption
    Shadows ReadOnly Property Value As T
End Interface

''' <summary>
''' An option as configured: its stored value and its default.
''' </summary>
Public Interface IOptionReference
    ReadOnly Property Value As Object
    ReadOnly Property DefaultValue As Object
End Interface

Public Interface IOptionCalculation
    ReadOnly Property LimitZoneC1_0d As IOption(Of Boolean)
End Interface

''' <summary>
''' Defaults for new lattice-girder positions; lengths in mm, the maximum girder length in whole mm.
''' </summary>
Public Interface IOptionsPririra
    ReadOnly Property DistanceBesideColumn As IOption(Of Double)
    ReadOnly Property DistanceToFaceOfColumn As IOption(Of Double)
    ReadOnly Property MaxLatticeGirderLength As IOption(Of Integer)
    ReadOnly Property IsGradingOfGirdersAllowed As IOption(Of Boolean)
    ReadOnly Property ConcreteCoverZeroForCADExport As IOption(Of Boolean)
End Interface

Public Interface IOptions2D
End Interface

Public Interface IOptions3D
End Interface

Public Interface IMomentOptionPair
    Inherits INotifyPropertyChanged
    Inherits ICloneable

    ReadOnly Property X As Double
    ReadOnly Property Y As Double

End Interface
