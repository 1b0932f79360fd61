''' <summary>
''' Calculation of the current model.
''' </summary>
Public Interface ICalculationService
    Event Started As EventHandler
    Event Calculated As EventHandler(Of CalculationEventArgs)
    Event Cleared As EventHandler
    ReadOnly Property IsBusy As Boolean
    Sub Calculate()
    Sub Clear()
End Interface
