''' <summary>
''' Signature for measure unit change handlers, passing only the sender and EventArgs.
''' </summary>
Public Delegate Sub MeasureUnitChangedHandler(sender As Object, e As EventArgs)
