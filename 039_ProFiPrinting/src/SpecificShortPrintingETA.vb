''' <summary>
''' The base of the short ETA printouts: the ETA report's helpers and sections, which the short
''' printouts shorten by overriding them.
''' </summary>
Public MustInherit Class SpecificShortPrintingETA
    Inherits SpecificPrintingETA

End Class
