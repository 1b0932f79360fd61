''' <summary>
''' Data for one steel shear head type, comparable with others. It holds Linear dimensions, a
''' Pointload, a Double, four opening flags and a type value from EnumDictionary.
''' </summary>
Public Interface ISSHProperties
    Inherits IComparable(Of ISSHProperties)


    Property Name As String

    Property A As SellaVia.Measurement.Linear
    Property E As SellaVia.Measurement.Linear
    Property h As SellaVia.Measurement.Linear
    ReadOnly Property D1 As SellaVia.Measurement.Linear
    ReadOnly Property D2 As SellaVia.Measurement.Linear
    Property bUNP As SellaVia.Measurement.Linear

    Property X As SellaVia.Measurement.Linear
    Property B As SellaVia.Measurement.Linear
    Property Rd As SellaVia.Measurement.Pointload


    Property minCol As SellaVia.Measurement.Linear

    Property PF As Double

    ''' <summary>
    ''' Four independent flags, one per side.
    ''' </summary>
    Property Opening_Top As Boolean
    Property Opening_Bottom As Boolean
    Property Opening_Left As Boolean
    Property Opening_Right As Boolean

    Property Type As EnumDictionary.ESteelShearHeadType
End Interface
