' Draws a stud rail in cross-section as a group of StudRailElementCut children. Init must be
' called after construction: it creates the children from the rail's elements, shifts each by its
' distance to the insert point, then shifts the whole group by the rail's insert point X. Rail
' values are treated as millimetres and converted to centimetres, the unit of the drawing.
Option Strict On

Imports ProFi.Graphic2D
Imports SellaVia.Clipping
Imports SellaVia.Measurement

Imports ProFi.Contracts

Imports vp = FentaVan.ViewGraphic

Namespace HDBS
    Public Class StudRailCut
        Inherits AbstractBindingPartPicture

        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        Private _position As ProFi.Contracts.HDBS.IPositionHDBS
        Private _studRail As IStudRail
        Private _insertPoint As New vp.vp_Point(0, 0)
        Private _offSet As System.Drawing.PointF
        ''' <summary>
        ''' Passed unchanged to each element cut.
        ''' </summary>
        Private _isDown As Boolean
        Private m_serviceContainer As IApplicationService = Nothing

        ''' <summary>
        ''' Creates a stud rail.
        ''' </summary>
        ''' <param name="viewPort">The viewPort assigned.</param>
        ''' <param name="studRail">The stud rail.</param>
        ''' <param name="offSet">The offSet.</param>
        Public Sub New(viewPort As vp.vp_Viewport, studRail As ProFi.Contracts.IStudRail, offSet As System.Drawing.PointF, isDown As Boolean, serviceContainer As IApplicationService)
            MyBase.New(viewPort, serviceContainer)
            _studRail = studRail
            _offSet = offSet
            _isDown = isDown
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Gets or sets the OffSet.
        ''' </summary>
        Public Property OffSet As System.Drawing.PointF
            Get
                Return _offSet
            End Get
            Set(value As System.Drawing.PointF)
                _offSet = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Initializes the stud rail.
        ''' </summary>
        Public Sub Init(position As ProFi.Contracts.HDBS.IPositionHDBS)
            _position = position

            ' For direction angles 90 and 360 only the first element is drawn, flagged True, so
            ' Elements must hold at least one entry; any other angle draws every element flagged
            ' False.
            If _studRail.Direction.Angle = 90 Or _studRail.Direction.Angle = 360 Then          'Unterer Bewehrungsstrang.
                Dim studRailElement As New StudRailElementCut(MyBase.Viewport, _studRail.Elements(0), _isDown, True, Me.ServiceContainer)
                MyBase.Add(studRailElement)
                studRailElement.Init(position)
                ' A distance of 250 mm becomes a shift of 25 along x.
                studRailElement.Move(ConvertLinear(_studRail.Elements(0).DistanceToInsertPoint).Value(measurementUnit), 0)
            Else
                For i As Integer = 0 To _studRail.Elements.Count - 1
                    Dim studRailElement As New StudRailElementCut(MyBase.Viewport, _studRail.Elements(i), _isDown, False, Me.ServiceContainer)
                    MyBase.Add(studRailElement)
                    studRailElement.Init(position)
                    studRailElement.Move(ConvertLinear(_studRail.Elements(i).DistanceToInsertPoint).Value(measurementUnit), 0)
                Next
            End If

            ' Moves the rail as a whole after its children have been placed relative to it.
            Me.Move(ConvertLinear(_studRail.InsertPoint.X).Value(measurementUnit), 0, 0)
        End Sub

        ''' <summary>
        ''' Wraps a raw number as a length in millimetres, so Value(measurementUnit) returns it in
        ''' centimetres.
        ''' </summary>
        Private Function ConvertLinear(arg As Double) As SellaVia.Measurement.Linear
            Return Linear.Create(arg, SellaVia.Measurement.Linear.mm)
        End Function
    End Class
End Namespace
