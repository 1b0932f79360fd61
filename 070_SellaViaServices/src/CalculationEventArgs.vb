''' <summary>
''' Arguments of ICalculationService.Calculated.
''' </summary>
Public Class CalculationEventArgs
    Inherits EventArgs

    Public Property IsSuccessful As Boolean
End Class
