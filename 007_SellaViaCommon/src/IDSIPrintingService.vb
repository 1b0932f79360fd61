''' <summary>
''' Service contract offering a short and a long printing operation on top of IService.
''' </summary>
Public Interface IDSIPrintingService
    Inherits IService
    Sub executeShortPrinting()
    Sub executeLongPrinting()
End Interface
