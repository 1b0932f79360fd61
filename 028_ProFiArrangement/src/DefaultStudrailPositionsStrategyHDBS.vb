' Places HDB-S studrail positions on the two sides of an element at plus and minus t/2 and
' registers one translate corridor per side with the studrail position service. CreatePositions
' empties the caller's list and the service's corridor list, then fills the +t/2 side.
' AddPositions appends mirrored rails on the -t/2 side into the first list entry and adds a second
' corridor. It must therefore run after CreatePositions for the list to hold both sides under one
' entry. Plumb places a column of ny rails along y, and Parallel places a row of rails along x.
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports SellaVia.Math

Public Class DefaultStudrailPositionsStrategyHDBS
    Implements IStudrailPositionsStrategyHDBS

    Private m_serviceContainer As IApplicationService
    Private m_Position As IPositionHDBS
    ''' <summary>
    ''' Holds the caller's list itself, not a copy, so Clear and Add here change the caller's data;
    ''' each call replaces the reference.
    ''' </summary>
    Private _ListOfStudrailPositions As List(Of IStudrailPositions)

    Public Sub New(serviceContainer As IApplicationService)
        Me.m_serviceContainer = serviceContainer
    End Sub

    Public Sub Init(position As IPositionHDBS) Implements IStudrailPositionsStrategyHDBS.Init
        Me.m_Position = position
    End Sub

    Public Sub CreatePositions(listOfStudrailPositions As List(Of IStudrailPositions), arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer) Implements IStudrailPositionsStrategyHDBS.CreatePositions
        _ListOfStudrailPositions = listOfStudrailPositions
        ' Existing entries are discarded, so repeated calls never duplicate the HDB-S group.
        _ListOfStudrailPositions.Clear()

        Dim positionsHDBS As New ProFi.Arrangement.StudrailPositions("HDB-S")
        _ListOfStudrailPositions.Add(positionsHDBS)

        'Create position
        Select Case arrangementHDBS
            Case EAnchorAlignment.Plumb
                Dim abstand As Double = sb
                Dim anzahl As Integer = ny
                ' One spacing is subtracted in advance because the loop adds the spacing before
                ' placing each rail. Example: ny = 3, sb = 100 gives a start of -200, then rails
                ' at -100, 0 and 100, centred on y = 0.
                Dim posY As Double = -(anzahl - 1) * abstand / 2 - abstand
                Dim posX As Double = t / 2
                For i As Integer = 1 To anzahl
                    posY += abstand
                    Dim position As New StudrailPosition(New Vector2D(posX, posY), New Vector2D(1, 0))
                    positionsHDBS.PositionList.Add(position)
                Next
            Case EAnchorAlignment.Parallel
                Dim ankerBreite As Double = sa
                ' Example: lA = 500, sa = 200 gives (500 - 100) / 200 = 2, rounded up to 2, plus 1
                ' = 3 rails. Max keeps at least one rail so the corridor code can index the first
                ' position.
                Dim anzahl As Integer = System.Math.Max(1, MathPlus.RoundUp(Of Integer)((lA - ankerBreite / 2) / ankerBreite) + 1)
                Dim posY As Double = -sumAnchorCounts * sb / 2
                ' The start is half a width inside t/2 because the loop steps first. Example: t =
                ' 300, sa = 200 puts rails at x = 250, 450 and 650.
                Dim posX As Double = t / 2 - ankerBreite / 2
                For i As Integer = 1 To anzahl
                    posX += ankerBreite
                    Dim position As New StudrailPosition(New Vector2D(posX, posY), New Vector2D(0, 1))
                    positionsHDBS.PositionList.Add(position)
                Next
        End Select

        'Create translationcorridor
        Dim stdService As IStudrailPositionService = m_serviceContainer.GetService(Of IStudrailPositionService)()
        If stdService IsNot Nothing Then
            ' The old corridors are cleared only here, so AddPositions can append the second
            ' side's corridor afterward.
            stdService.MotionCorridors.CorridorList.Clear()
            Select Case arrangementHDBS
                Case EAnchorAlignment.Plumb
                    ' This needs at least one position; with ny of 0 or less, index 0 does not
                    ' exist and the access throws. The corridor runs from the lowest y to the
                    ' highest y.
                    stdService.MotionCorridors.CorridorList.Add(New TranslateCorridor(New Vector2D(t / 2, positionsHDBS.PositionList(0).InsertPoint.Y),
                                                                                  New Vector2D(t / 2, positionsHDBS.PositionList(positionsHDBS.PositionList.Count - 1).InsertPoint.Y)))

                Case EAnchorAlignment.Parallel

                    'Translationskorridor ist pro Element konstant, unabhängig wie viele Anker neben einander gesetzt sind.
                    Dim y As Double = (beff - sumAnchorCounts * sb) / 2
                    stdService.MotionCorridors.CorridorList.Add(New TranslateCorridor(New Vector2D(positionsHDBS.PositionList(positionsHDBS.PositionList.Count - 1).InsertPoint.X, y),
                                                                                  New Vector2D(positionsHDBS.PositionList(0).InsertPoint.X, y)))

            End Select

        End If

    End Sub

    Public Sub AddPositions(listOfStudrailPositions As List(Of IStudrailPositions), arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer) Implements IStudrailPositionsStrategyHDBS.AddPositions
        _ListOfStudrailPositions = listOfStudrailPositions

        Dim positionsHDBS As ProFi.Arrangement.StudrailPositions
        If _ListOfStudrailPositions.Count = 0 Then
            positionsHDBS = New ProFi.Arrangement.StudrailPositions("HDB-S")
            _ListOfStudrailPositions.Add(positionsHDBS)
        Else
            ' The existing first entry is reused so both sides end up in one group; an entry of
            ' another type throws InvalidCastException.
            positionsHDBS = DirectCast(_ListOfStudrailPositions(0), ProFi.Arrangement.StudrailPositions)
        End If

        ' The count before adding is the index of the first new rail, so the corridor below spans
        ' only this call's rails.
        Dim anzahlBefore As Integer = positionsHDBS.PositionList.Count

        'Create position
        Select Case arrangementHDBS
            Case EAnchorAlignment.Plumb
                Dim abstand As Double = sb
                Dim anzahl As Integer = ny
                Dim posY As Double = -(anzahl - 1) * abstand / 2 - abstand
                ' The x value and the (-1,0) direction mirror the Plumb rails of CreatePositions
                ' onto the opposite side.
                Dim posX As Double = -t / 2
                For i As Integer = 1 To anzahl
                    posY += abstand
                    Dim position As New StudrailPosition(New Vector2D(posX, posY), New Vector2D(-1, 0))
                    positionsHDBS.PositionList.Add(position)
                Next
            Case EAnchorAlignment.Parallel
                Dim ankerBreite As Double = sa
                ' Unlike CreatePositions, this count has no lower bound of 1; if no rail is added,
                ' index anzahlBefore in the corridor code does not exist and the access throws.
                Dim anzahl As Integer = MathPlus.RoundUp(Of Integer)((lA - ankerBreite / 2) / ankerBreite) + 1
                Dim posY As Double = -sumAnchorCounts * sb / 2
                ' Example: t = 300, sa = 200 starts at -50, so rails fall at -250, -450 and
                ' onward, mirroring the positive side.
                Dim posX As Double = -(t / 2 - ankerBreite / 2)
                For i As Integer = 1 To anzahl
                    posX -= ankerBreite
                    Dim position As New StudrailPosition(New Vector2D(posX, posY), New Vector2D(0, 1))
                    positionsHDBS.PositionList.Add(position)
                Next
        End Select

        'Create translationcorridor
        Dim stdService As IStudrailPositionService = m_serviceContainer.GetService(Of IStudrailPositionService)()
        If stdService IsNot Nothing Then
            ' No Clear happens here, so this corridor is appended beside the one from
            ' CreatePositions.
            Select Case arrangementHDBS
                Case EAnchorAlignment.Plumb
                    ' The corridor runs from the last new rail's y down to the first new rail's y,
                    ' the reverse of the order used by CreatePositions.
                    stdService.MotionCorridors.CorridorList.Add(New TranslateCorridor(New Vector2D(-t / 2, positionsHDBS.PositionList(positionsHDBS.PositionList.Count - 1).InsertPoint.Y),
                                                                                  New Vector2D(-t / 2, positionsHDBS.PositionList(anzahlBefore).InsertPoint.Y)))

                Case EAnchorAlignment.Parallel
                    Dim y As Double = (beff - sumAnchorCounts * sb) / 2
                    stdService.MotionCorridors.CorridorList.Add(New TranslateCorridor(New Vector2D(positionsHDBS.PositionList(anzahlBefore).InsertPoint.X, y),
                                                                                  New Vector2D(positionsHDBS.PositionList(positionsHDBS.PositionList.Count - 1).InsertPoint.X, y)))

            End Select

        End If


    End Sub

End Class
