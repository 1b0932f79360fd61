' Returns a plan picture and a cut picture for a viewport, both from the same steel-shear-head
' results argument.
Imports SellaVia.Math
Imports ProFi.Contracts.ShearHead
Imports FentaVan.ViewGraphic

Public Interface ISteelShearHead2DFactory

    Function createSteelShearHeadPlan(ByVal viewPort As vp_Viewport, ByVal results As Calculation.ISteelShearHeadResults) As vp_PartPicture


    Function createSteelShearHeadCut(ByVal viewPort As vp_Viewport, ByVal results As Calculation.ISteelShearHeadResults) As vp_PartPicture

End Interface
