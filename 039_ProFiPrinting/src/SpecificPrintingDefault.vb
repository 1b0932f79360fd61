''' <summary>
''' The long printout of a position for which no report body is registered: header, input and the
''' calculation sections of SpecificPrintingBase.
''' </summary>
Public Class SpecificPrintingDefault
    Inherits SpecificPrintingBase

End Class
