' Read-only per-side values that extend the sa and sb pair and the calculation and error-result
' contracts with further Doubles, two element-sum members and two Boolean flags.
Imports ProFi.Contracts.Calculation

Public Interface ISIA262ResultHDBSValues
    Inherits ICalculationResult, ICalculationErrorResult, IResultHDBSValues

    ReadOnly Property kv As Double
    ReadOnly Property kd As Double
    ReadOnly Property kc As Double
    ReadOnly Property kg As Double
    ReadOnly Property TauCd As Double
    ReadOnly Property fcd As Double
    ReadOnly Property VRdc_max As Double
    ReadOnly Property VRds As Double
    ReadOnly Property VRdc As Double
    ''' <summary>
    ''' SumElements is a String while SumElementsCount is an Integer, so the text and the count are
    ''' read separately.
    ''' </summary>
    ReadOnly Property SumElements As String
    ReadOnly Property SumElementsCount As Integer
    ReadOnly Property AsVd As Double
    ReadOnly Property Vd As Double
    ReadOnly Property Vda As Double

    ReadOnly Property IsReinforcementNessessary As Boolean
    ReadOnly Property IsShearReinforcementRequiredOutsideOfTheArea As Boolean


    ReadOnly Property a_sw_prov As Double
    ReadOnly Property z As Double

End Interface
