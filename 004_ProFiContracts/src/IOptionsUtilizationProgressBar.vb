' Bundles four typed sub-options, width, height, a 90-degree rotation flag and a WPF Thickness
' margin, inside one IOption.
Imports System.Windows

Public Interface IOptionsUtilizationProgressBar
    Inherits IOption

    ReadOnly Property WidthOption As IOption(Of Single)
    ReadOnly Property HeightOption As IOption(Of Single)
    ReadOnly Property Rotation90Option As IOption(Of Boolean)
    ReadOnly Property MarginOption As IOption(Of Thickness)

End Interface
