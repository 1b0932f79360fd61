Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

Public Class CreateMotionCorridorsFactory
    Implements ICreateMotionCorridorsFactory

    Public Function CreateMotionCorridors(serviceContainer As IApplicationService) As ICreateMotionCorridors Implements ICreateMotionCorridorsFactory.CreateMotionCorridors
        Return New ColumnFaceMotionCorridors(serviceContainer)
    End Function

End Class

''' <summary>
''' Lays one translate corridor along each face of a rectangular column (or of the square of side A
''' of a steel shear head) that does not lie on a slab edge. The faces run counter-clockwise, so
''' each corridor's rail direction points away from the column. Circular columns get none.
''' </summary>
Public Class ColumnFaceMotionCorridors
    Implements ICreateMotionCorridors

    Private m_serviceContainer As IApplicationService

    Public Sub New(serviceContainer As IApplicationService)
        m_serviceContainer = serviceContainer
    End Sub

    Public Sub CreateCorridors() Implements ICreateMotionCorridors.CreateCorridors
        CreateCorridors(Nothing)
    End Sub

    Public Sub CreateCorridors(steelShearHead As ISSHProperties) Implements ICreateMotionCorridors.CreateCorridors
        Dim service As IStudrailPositionService = m_serviceContainer.GetService(Of IStudrailPositionService)()
        Dim position As HDBPosition = TryCast(m_serviceContainer.GetService(Of IViewController)().Model, HDBPosition)
        If service Is Nothing OrElse position Is Nothing Then Return
        Dim column = position.Geometry.Column
        If steelShearHead Is Nothing AndAlso (position.Common.UnitCase = 5 OrElse position.Common.UnitCase = 7) Then Return

        Dim a2 As Double = column.a.Value(Linear.mm) / 2
        Dim b2 As Double = column.b.Value(Linear.mm) / 2
        If steelShearHead IsNot Nothing Then
            a2 = steelShearHead.A.Value(Linear.mm) / 2
            b2 = a2
        End If
        Dim corridors = service.MotionCorridors.CorridorList
        If Not column.IsEdgeRight Then corridors.Add(New TranslateCorridor(New Vector2D(a2, -b2), New Vector2D(a2, b2)))
        If Not column.IsEdgeUp Then corridors.Add(New TranslateCorridor(New Vector2D(a2, b2), New Vector2D(-a2, b2)))
        If Not column.IsEdgeLeft Then corridors.Add(New TranslateCorridor(New Vector2D(-a2, b2), New Vector2D(-a2, -b2)))
        If Not column.IsEdgeDown Then corridors.Add(New TranslateCorridor(New Vector2D(-a2, -b2), New Vector2D(a2, -b2)))
    End Sub

End Class
