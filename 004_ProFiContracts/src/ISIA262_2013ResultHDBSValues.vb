' Per-side values for the 2013 variant, matching ISIA262ResultHDBSValues member by member except
' that Epsilon_v stands where kv does, and req_As_sw_m2 and min_As_sw_m2 are added. The two
' interfaces share only IResultHDBSValues and the calculation contracts, so code that reads the
' other members must handle each type on its own.
Imports ProFi.Contracts.Calculation

Public Interface ISIA262_2013ResultHDBSValues
    Inherits ICalculationResult, ICalculationErrorResult, IResultHDBSValues

    ReadOnly Property Epsilon_v As Double
    ReadOnly Property kd As Double
    ReadOnly Property kc As Double
    ReadOnly Property kg As Double
    ReadOnly Property TauCd As Double
    ReadOnly Property fcd As Double
    ReadOnly Property VRdc_max As Double
    ReadOnly Property VRds As Double
    ReadOnly Property VRdc As Double
    ReadOnly Property SumElements As String
    ReadOnly Property SumElementsCount As Integer
    ReadOnly Property AsVd As Double
    ReadOnly Property Vd As Double
    ReadOnly Property Vda As Double

    ReadOnly Property IsReinforcementNessessary As Boolean
    ReadOnly Property IsShearReinforcementRequiredOutsideOfTheArea As Boolean


    ReadOnly Property a_sw_prov As Double
    ReadOnly Property z As Double

    ReadOnly Property req_As_sw_m2 As Double
    ReadOnly Property min_As_sw_m2 As Double

End Interface
