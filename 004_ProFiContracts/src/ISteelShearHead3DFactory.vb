' Returns a WPF ModelVisual3D built from steel-shear-head results.
Imports System.Windows.Media.Media3D

Public Interface ISteelShearHead3DFactory

    Function createSteelShearHead(ByVal results As Calculation.ISteelShearHeadResults) As ModelVisual3D

End Interface
