' Four slab cutting types, each tagged with a Description text naming its cutting scheme.
Imports SellaVia
Public Enum CuttingType
    <Description("OneMeterElements")>
    I_MeterElements
    <Description("OneMeterElementsAndModules")>
    II_MeterElements_Module
    <Description("OneMeterElementsAndInfills")>
    III_Module_InfillBlocks
    <Description("PointSupport")>
    IV_PointSupport
End Enum
