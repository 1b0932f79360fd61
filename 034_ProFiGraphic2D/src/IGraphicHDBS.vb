''' <summary>
''' Graphic contract that adds initialisation from an IPositionHDBS passed by reference.
''' </summary>
Public Interface IGraphicHDBS
    Inherits IGraphicBase

    Sub Init(ByRef position As Contracts.HDBS.IPositionHDBS)
End Interface
