' Holds print settings as a mutable object with defaults and copies them in two directions: Clone
' builds a new instance from this one, and AdjustValues overwrites this one from any IPrintOption.
' PrintSideNotation is read-only, so both copy its five fields one by one instead of swapping the
' reference, and the two instances keep separate notation objects.
Imports ProFi.Contracts
Public Class PrintOptions
	Implements IPrintOption


	Public Property LongPrinting As Boolean = True Implements IPrintOption.LongPrinting

	Public Property Input As Boolean = True Implements IPrintOption.Input

	Public Property CalculationResults As Boolean = True Implements IPrintOption.CalculationResults

	Public Property Graphic As Boolean = True Implements IPrintOption.Graphic

	Public Property OptimizedForFax As Boolean = False Implements IPrintOption.OptimizedForFax

	Public Property ColorBlackWhite As Boolean = False Implements IPrintOption.ColorBlackWhite

	''' <summary>
	''' Created once per instance and never replaced; all changes go through its properties.
	''' </summary>
	Public ReadOnly Property PrintSideNotation As Contracts.IPrintSideNotation = New PrintSideNotation Implements IPrintOption.PrintSideNotation

	''' <summary>
	''' Defaults to the day the instance is created; Clone and AdjustValues carry the stored value
	''' over instead of reading today's date again.
	''' </summary>
	Public Property [Date] As Date = Date.Today Implements IPrintOption.Date

	Public Function Clone() As Object Implements IPrintOption.Clone
		Dim result As New PrintOptions With {.LongPrinting = LongPrinting, .Input = Me.Input, .CalculationResults = CalculationResults, .Graphic = Me.Graphic, .OptimizedForFax = OptimizedForFax, .ColorBlackWhite = ColorBlackWhite}
		result.PrintSideNotation.Enabled = PrintSideNotation.Enabled
		result.PrintSideNotation.SidePreFix = PrintSideNotation.SidePreFix
		result.PrintSideNotation.SideStartNumber = PrintSideNotation.SideStartNumber
		result.PrintSideNotation.SideSuffix = PrintSideNotation.SideSuffix
		result.PrintSideNotation.Separator = PrintSideNotation.Separator
		result.Date = [Date]
		Return result
	End Function

	Public Sub AdjustValues(values As IPrintOption) Implements IPrintOption.AdjustValues
		LongPrinting = values.LongPrinting
		Input = values.Input
		CalculationResults = values.CalculationResults
		Me.Graphic = values.Graphic
		OptimizedForFax = values.OptimizedForFax
		ColorBlackWhite = values.ColorBlackWhite
		PrintSideNotation.Enabled = values.PrintSideNotation.Enabled
		PrintSideNotation.SidePreFix = values.PrintSideNotation.SidePreFix
		PrintSideNotation.SideStartNumber = values.PrintSideNotation.SideStartNumber
		PrintSideNotation.SideSuffix = values.PrintSideNotation.SideSuffix
		PrintSideNotation.Separator = values.PrintSideNotation.Separator
		[Date] = values.Date
	End Sub
End Class
