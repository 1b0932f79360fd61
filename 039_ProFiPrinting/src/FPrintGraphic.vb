''' <summary>
''' A piece of a report section that a report body hands on and calls with the page's Graphics.
''' </summary>
Public Delegate Sub FPrintGraphic(Of T)(ByRef graphic As T)
