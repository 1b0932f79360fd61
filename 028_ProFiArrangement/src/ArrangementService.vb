Imports System.ComponentModel
Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' The rails of the current position (HDBPosition.RailList) as the plan shows and edits them. After
''' each calculation whose results carry rail positions the rails are built anew, unless the user
''' has arranged them: moving, turning, inserting or removing a rail makes the arrangement a safe
''' one, which later calculations keep. While frozen, no edit is taken.
''' </summary>
Public Class ArrangementService
    Implements IArrangementService

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private m_viewController As IViewController
    Private m_calculation As ICalculationService
    Private m_studrailPositionService As IStudrailPositionService
    Private m_arrangement As Arrangement

    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().Name
        End Get
    End Property

    Public Property IsFrozen As Boolean Implements IArrangementService.IsFrozen

    Public ReadOnly Property StudRailList As IRailList Implements IArrangementService.StudRailList
        Get
            Return If(Position Is Nothing, Nothing, Position.RailList)
        End Get
    End Property

    Private ReadOnly Property Position As HDBPosition
        Get
            Return If(m_viewController Is Nothing, Nothing, TryCast(m_viewController.Model, HDBPosition))
        End Get
    End Property

    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements IService.OnApplicationServiceLoadFinished
        m_viewController = sender.GetService(Of IViewController)()
        m_studrailPositionService = sender.GetService(Of IStudrailPositionService)()
        m_arrangement = New Arrangement(sender)
        m_calculation = sender.GetService(Of ICalculationService)()
        If m_calculation IsNot Nothing Then AddHandler m_calculation.Calculated, AddressOf Calculation_Calculated
    End Sub

    Private Sub Calculation_Calculated(sender As Object, e As EventArgs)
        Dim results As ICalculationResults = If(Position Is Nothing, Nothing, TryCast(Position.Results, ICalculationResults))
        If results Is Nothing OrElse Position.Arrangement.IsSafeArrangement Then Return
        ' Arrangement reuses one list, so each position gets its own copy.
        Dim rails As IRailList = m_arrangement.Create(results)
        Position.RailList = If(rails Is Nothing, Nothing, rails.Clone())
        OnPropertyChanged("StudRailList")
    End Sub

    ''' <summary>
    ''' Inserts a copy of rail right after atRail, so the same copy can be inserted again.
    ''' </summary>
    Public Sub InsertStudRail(rail As IStudRail, atRail As IStudRail) Implements IArrangementService.InsertStudRail
        If IsFrozen OrElse rail Is Nothing OrElse StudRailList Is Nothing Then Return
        StudRailList.Insert(StudRailList.IndexOf(atRail) + 1, rail.Clone())
        OnEdited("InsertStudRail")
    End Sub

    Public Sub RemoveStudRail(rail As IStudRail) Implements IArrangementService.RemoveStudRail
        If IsFrozen OrElse StudRailList Is Nothing OrElse Not StudRailList.Remove(rail) Then Return
        OnEdited("RemoveStudRail")
    End Sub

    ''' <summary>
    ''' Moves the rail to position (mm), snapped to a grid of xGrid by yGrid cm. Where motion
    ''' corridors exist, the rail goes to the nearest corridor and takes its direction. Returns True
    ''' when the rail changed.
    ''' </summary>
    Public Function MoveStudRail(rail As IStudRail, xGrid As Double, yGrid As Double, position As Vector2D) As Boolean Implements IArrangementService.MoveStudRail
        If IsFrozen OrElse rail Is Nothing OrElse position Is Nothing Then Return False
        Dim target As New Vector2D(System.Math.Round(position.X / (xGrid * 10)) * xGrid * 10, System.Math.Round(position.Y / (yGrid * 10)) * yGrid * 10)
        Dim direction As Vector2D = Nothing
        Dim corridors = If(m_studrailPositionService Is Nothing, Nothing, m_studrailPositionService.MotionCorridors)
        If corridors IsNot Nothing AndAlso corridors.CorridorList.Count > 0 Then
            Dim nearest As Vector2D = Nothing
            For Each corridor In corridors.CorridorList.OfType(Of ITranslateCorridor)()
                Dim corridorDirection As Vector2D = Nothing
                Dim plumbPoint = corridor.GetPlumbPointOnSection(target, corridorDirection)
                If plumbPoint IsNot Nothing AndAlso (nearest Is Nothing OrElse (plumbPoint - target).Length < (nearest - target).Length) Then
                    nearest = plumbPoint
                    direction = corridorDirection
                End If
            Next
            If nearest Is Nothing Then Return False
            target = nearest
        End If
        Dim turn As Double = If(direction Is Nothing, 0, direction.Angle - rail.Direction.Angle)
        If (target - rail.InsertPoint).Length < 0.0001 AndAlso System.Math.Abs(turn) < 0.0001 Then Return False
        rail.MoveTo(target.X, target.Y)
        rail.Direction.Rotate(turn)
        Return True
    End Function

    ''' <summary>
    ''' Turns the rail towards position (mm) in steps of xGrid degrees. Returns True when the rail
    ''' changed.
    ''' </summary>
    Public Function RotateStudRail(rail As IStudRail, xGrid As Double, yGrid As Double, position As Vector2D) As Boolean Implements IArrangementService.RotateStudRail
        If IsFrozen OrElse rail Is Nothing OrElse position Is Nothing Then Return False
        Dim toPosition As Vector2D = position - rail.InsertPoint
        If toPosition.Length < 0.0001 Then Return False
        Dim turn As Double = (System.Math.Round(toPosition.Angle / xGrid) * xGrid - rail.Direction.Angle + 360) Mod 360
        If turn < 0.0001 OrElse turn > 359.9999 Then Return False
        rail.Direction.Rotate(turn)
        Return True
    End Function

    ''' <summary>
    ''' Ends a drag: the rails as the user placed them become the safe arrangement.
    ''' </summary>
    Public Sub DragDropStudRail() Implements IArrangementService.DragDropStudRail
        If IsFrozen OrElse Position Is Nothing Then Return
        OnEdited("DragDropStudRail")
    End Sub

    Public Function GetMaxTangentialDistanceInSide(unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double Implements IArrangementService.GetMaxTangentialDistanceInSide
        Return GetMaxTangentialDistance(unit, True)
    End Function

    Public Function GetMaxTangentialDistanceOutSide(unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double Implements IArrangementService.GetMaxTangentialDistanceOutSide
        Return GetMaxTangentialDistance(unit, False)
    End Function

    ''' <summary>
    ''' The rails' positions (mm) measured by the stud-rail position service at the distance of the
    ''' innermost first anchor or of the outermost last anchor from the insert points.
    ''' </summary>
    Private Function GetMaxTangentialDistance(unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear), inSide As Boolean) As Double
        Dim rails As IRailList = StudRailList
        If rails Is Nothing OrElse rails.Count = 0 OrElse m_studrailPositionService Is Nothing Then Return 0.0
        Dim positions As New StudrailPositions("Rails")
        Dim distance As Double = If(inSide, Double.MaxValue, 0.0)
        For Each rail As IStudRail In rails
            positions.PositionList.Add(rail)
            For Each element As IStudRailElement In rail.Elements
                Dim elementDistance As Double = element.DistanceToInsertPoint
                For Each anchor As IAnchor In element.Anchors
                    elementDistance += anchor.Distance
                    If inSide Then
                        distance = System.Math.Min(distance, elementDistance)
                    Else
                        distance = System.Math.Max(distance, elementDistance)
                    End If
                Next
            Next
        Next
        If distance = Double.MaxValue Then distance = 0.0
        Dim mm As Double = m_studrailPositionService.GetMaxTangentialDistance(positions, distance)
        Return SellaVia.Measurement.MeasurementBase(Of SellaVia.Measurement.Linear, SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)).Convert(mm, SellaVia.Measurement.Linear.mm, unit)
    End Function

    Private Sub OnEdited(propertyName As String)
        Position.Arrangement.IsSafeArrangement = True
        OnPropertyChanged(propertyName)
    End Sub

    Private Sub OnPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_calculation IsNot Nothing Then RemoveHandler m_calculation.Calculated, AddressOf Calculation_Calculated
        m_calculation = Nothing
    End Sub

End Class
