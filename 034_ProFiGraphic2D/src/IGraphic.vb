''' <summary>
''' Graphic contract that adds initialisation from an HDBPosition passed by reference.
''' </summary>
Public Interface IGraphic
    Inherits IGraphicBase

    Sub Init(ByRef position As Project.HDBPosition)
End Interface
