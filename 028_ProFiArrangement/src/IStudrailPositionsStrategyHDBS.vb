' Contract for an HDBS studrail position strategy: Init takes an IPositionHDBS, while
' CreatePositions and AddPositions both take a list of IStudrailPositions, an EAnchorAlignment,
' five Double values and two Integer values.
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Public Interface IStudrailPositionsStrategyHDBS

    Sub Init(position As IPositionHDBS)

    Sub CreatePositions(listOfStudrailPositions As List(Of IStudrailPositions), arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer)
    ''' <summary>
    ''' Same parameters as CreatePositions, in the same order, so a call can switch between the two
    ''' without changing its arguments.
    ''' </summary>
    Sub AddPositions(listOfStudrailPositions As List(Of IStudrailPositions), arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer)

End Interface
