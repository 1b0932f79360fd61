' Draws the slab area around a column as a rectangle centred on the origin, with extra lines along
' each side where the column lies at a slab edge. Init reads the slab, column and unit case from
' the position, sizes the rectangle from them, and then places the edge lines. Modify repeats the
' sizing and line placement with the stored unit case. Because of this, Init must run before
' Modify, MoveTo or SetLines, which read the stored column and rectangle. Clear drops the
' rectangle so the next Init builds and adds a new one.
Imports System.Drawing
Imports System.Collections.Generic
Imports ProFi.Project
Imports SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Contracts
Imports FentaVan
Imports FentaVan.ViewGraphic
Imports System.ComponentModel
Imports SellaVia.Clipping

Namespace Old

  Public Class SlabPlan
    Inherits AGraphicItem

    Private m_rectangle As vp_Rectangle

#Region "Shared"
    ''' <summary>
    ''' This factor is applied to the slab dimension dm when sizing the rectangle; with dm = 20 each
    ''' strip adds 20 * 6 = 120.
    ''' </summary>
    Public Shared ReadOnly hmMultiplicator As Integer = 6
    ''' <summary>
    ''' All slab and column lengths are read in centimetres, so the rectangle size is in centimetres
    ''' too.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

#End Region

    Private slab As Slab
    Private column As Column
    Private geoCase As Int32
    Private lineLeft As vp_Line
    Private lineRight As vp_Line
    Private lineUp As vp_Line
    Private lineBottom As vp_Line


#Region "Contructors"
    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)
      MyBase.New(_Viewport, serviceContainer)
      m_rectangle = Nothing
    End Sub
#End Region

#Region "public methods"

    ''' <summary>
    ''' Clear runs first so the rectangle is rebuilt and added again. The unit case is kept in
    ''' geoCase for later Modify calls.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As ProFi.Project.HDBPosition)

      Clear()

      Me.slab = position.Geometry.Slab
      Me.column = position.Geometry.Column
      Me.geoCase = position.Common.UnitCase()
      Me.initRectangle(geoCase)
      SetLines()

    End Sub

    ''' <summary>
    ''' Weitere Darstellungsinit
    '''   Für den Print kann eine Spezifikation mitgegeben werden
    '''   um so das Graphic-Item auf eine andere Art und Weize zu instanzieren
    ''' </summary>
    ''' <param name="specification"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitPrinting(ByVal specification As String)
      ' For printing, the rectangle keeps its size but loses its khaki fill and gets a gray
      ' outline.
      Me.Rectangle.FillColor = Color.Transparent
      Me.Rectangle.LineColor = Color.Gray
    End Sub

    ''' <summary>
    ''' changedProperty is not used, because every change recomputes the rectangle size and edge
    ''' lines from the stored slab and column, using the unit case read at Init.
    ''' </summary>
    Public Overrides Sub Modify(ByVal changedProperty As String)
      initRectangle(Me.geoCase)
      SetLines()
    End Sub

    Public Overrides Sub Clear()
      MyBase.Clear()
      ' Setting the field to Nothing makes the next initRectangle create a fresh rectangle and add
      ' it to the picture.
      Me.m_rectangle = Nothing
    End Sub
#End Region

#Region "private methods"

    Private Sub initRectangle(ByVal geoCase As Int32)
      ' The rectangle is created and added only once; later calls only resize it.
      If m_rectangle Is Nothing Then
        m_rectangle = New vp_Rectangle
        m_rectangle.FillColor = Color.Khaki
        m_rectangle.LineColor = Color.Khaki

        MyBase.Add(m_rectangle)
      End If

      Dim b, h As Double
      ' b is the width and h the height. Each side gets dm * hmMultiplicator once per strip plus
      ' column lengths. For example, in case 1 with dm = 20, column.a = 30 and column.b = 40, the
      ' width is 2 * 120 + 30 = 270 and the height is 2 * 120 + 40 = 280. Unit cases outside 1 to
      ' 9 leave both at 0, which collapses the rectangle onto the origin.
      Select Case geoCase
        'unitCase:	
        '1:	Stützenstreifen umlaufend
        '2:  	oben und unten Stützenstreifen, links und rechts Feldstreifen
        '3:  	oben und unten Feldstreifen, links und rechts Stützenstreifen
        '4:  	alle Feldstreifen
        '5:  	rechts und links quad.(Rand)
        '6:  	oben und unten quad.(Innen)
        '7:  	links uns rechts quad.(Innen)
        '8:  	rechts und links quad.(Innen) 
        '9:	    oben und unten quad.(Rand)

        Case 1
          'Stützenstreifen umlaufend
          b = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          h = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.b.Value(measurementUnit)
        Case 2
          'oben und unten Stuetzenstreifen, links und rechts Feldstreifen
          b = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.b.Value(measurementUnit) + Me.column.e.Value(measurementUnit)
        Case 3
          'oben und unten Feldstreifen, links und rechts Stuetzenstreifen
          b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.c.Value(measurementUnit)
          h = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.b.Value(measurementUnit)
        Case 4
          'alle Feldstreifen
          b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.c.Value(measurementUnit)
          h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.b.Value(measurementUnit) + Me.column.e.Value(measurementUnit)
        Case 5
          'rechts und links Quad (Rand)
          h = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          b = h
        Case 6
          'oben und unten Quad (Innen)
          If Me.column.IsEdgeLeft OrElse Me.column.IsEdgeRight Then
            b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.c.Value(measurementUnit)
          Else
            b = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          End If
          If column.IsEdgeUp OrElse column.IsEdgeDown Then
            h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.e.Value(measurementUnit)
          Else
            h = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          End If
        Case 7
          'links und rechts Quad (Innen)
          b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.c.Value(measurementUnit)
          h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit) + Me.column.e.Value(measurementUnit)

        Case 8
          'unabhaengig
          Dim cmat As Double = System.Math.Max(Me.column.a.Value(measurementUnit), Me.column.b.Value(measurementUnit))
          b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + cmat
          h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + cmat


        Case 9
          'automatik
          If Me.column.IsEdgeLeft OrElse column.IsEdgeRight Then

            'Rand
            b = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.a.Value(measurementUnit)
          Else
            'Innen
            b = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.a.Value(measurementUnit)
          End If


          If column.IsEdgeUp OrElse column.IsEdgeDown Then

            'Rand
            h = Me.slab.dm.Value(measurementUnit) * hmMultiplicator + Me.column.b.Value(measurementUnit)
          Else
            'Innen
            h = 2 * (Me.slab.dm.Value(measurementUnit) * hmMultiplicator) + Me.column.b.Value(measurementUnit)
          End If

      End Select
      ' Because the rectangle is centred on the origin, a 270 by 280 slab spans -135 to 135 in x
      ' and -140 to 140 in y.
      m_rectangle.SetValue(-b / 2, -h / 2, b / 2, h / 2)
      m_rectangle.Reset()

    End Sub


    Private Sub SetLines()
      ' The edge lines use the rectangle corners: Point(0) to Point(3) for the left, Point(1) to
      ' Point(2) for the right, Point(0) to Point(1) for the bottom, and Point(2) to Point(3) for
      ' the top. A line that is no longer at an edge is removed and set to Nothing, so it is
      ' created again if the flag returns.
      If column.IsEdgeLeft Then
        If lineLeft Is Nothing Then lineLeft = New vp_Line
        ' The Contains check stops a line being added twice across repeated Init or Modify calls,
        ' but still adds it again after the collection was cleared.
        If Not Me.Collection.Contains(lineLeft) Then Me.Add(lineLeft)
        lineLeft.SetValue(m_rectangle.Point(0), m_rectangle.Point(3))
      Else
        Me.Remove(lineLeft)
        lineLeft = Nothing
      End If

      If column.IsEdgeRight Then
        If lineRight Is Nothing Then lineRight = New vp_Line
        If Not Me.Collection.Contains(lineRight) Then Me.Add(lineRight)
        lineRight.SetValue(m_rectangle.Point(1), m_rectangle.Point(2))
      Else
        Me.Remove(lineRight)
        lineRight = Nothing
      End If

      If column.IsEdgeDown Then
        If lineBottom Is Nothing Then lineBottom = New vp_Line
        If Not Me.Collection.Contains(lineBottom) Then Me.Add(lineBottom)
        lineBottom.SetValue(m_rectangle.Point(0), m_rectangle.Point(1))
      Else
        Me.Remove(lineBottom)
        lineBottom = Nothing
      End If

      If column.IsEdgeUp Then
        If lineUp Is Nothing Then lineUp = New vp_Line
        If Not Me.Collection.Contains(lineUp) Then Me.Add(lineUp)
        lineUp.SetValue(m_rectangle.Point(2), m_rectangle.Point(3))
      Else
        Me.Remove(lineUp)
        lineUp = Nothing
      End If

      ' Bounds are recomputed after the lines change so that they cover the added or removed
      ' edges.
      SetBounds()
    End Sub

    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
      MyBase.MoveTo(x, y)
      Me.m_rectangle.Reset()
    End Sub

    Public ReadOnly Property Rectangle() As vp_Rectangle
      Get
        Return m_rectangle
      End Get
    End Property

#End Region

  End Class
End Namespace
