''' <summary>
''' The short printout of a position for which no report body is registered: header, input and the
''' calculation sections of SpecificPrintingBase.
''' </summary>
Public Class SpecificShortPrintingDefault
    Inherits SpecificPrintingBase

End Class
