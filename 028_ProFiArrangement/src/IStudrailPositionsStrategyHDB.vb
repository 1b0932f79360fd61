' Contract for an HDB studrail position strategy: an Init overload sets it up for an HDBPosition,
' and CreatePositions works on a list of IStudrailPositions that the caller supplies.
Imports ProFi.Contracts
Imports ProFi.Project

Public Interface IStudrailPositionsStrategyHDB

    ''' <summary>
    ''' All three Init overloads take the position, studrail length, maximum diagonal count and
    ''' maximum studrail distance; the other two add either an arrangement name or a fixed count.
    ''' </summary>
    Sub Init(position As HDBPosition, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double)
    Sub Init(position As HDBPosition, arrangementName As String, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double)
    Sub Init(position As HDBPosition, fixedCount As Integer, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double)

    Sub CreatePositions(listOfStudrailPositions As List(Of IStudrailPositions))
    ''' <summary>
    ''' Adds steel shear head properties, like the second CreateCorridors overload.
    ''' </summary>
    Sub CreatePositions(listOfStudrailPositions As List(Of IStudrailPositions), steelShearHead As ISSHProperties)
End Interface
