' Builds a plan view of a lattice girder as a picture made of LatticeGirderSubElementPlan
' segments. The segments are laid end to end from a start point, along Y for North and South and
' along X for any other orientation. Each segment gets the same inside and outside clipping
' polygons. A second constructor only derives length and width from a segment count, with no
' viewport, segments or bounds. Setting the properties later does not rebuild the segments.
Imports FentaVan.ViewGraphic

Public Class LatticeGirderElementPlan
    Inherits vp_PartPicture

    Public Sub New(ByVal viewPort As vp_Viewport, ByVal length As Double, ByVal width As Double, ByVal startPoint As vp_Point, ByVal orientation As LatticeGirderDirection, ByVal insideClippingPolygon As vp_Polygon, ByVal outsideClippingAreas As List(Of vp_Polygon))
        Me.Viewport = viewPort
        _length = length
        _width = width
        _startPoint = startPoint
        _orientation = orientation
        ' CInt rounds to the nearest integer, with halves going to the even number. A length of
        ' 2.5 segment lengths gives 2 segments, and a length under half a segment gives 0, so the
        ' loop adds nothing.
        _subElements = CInt(_length / LatticeGirderSubElementPlan.Length)
        For i As Integer = 0 To _subElements - 1
            If _orientation = LatticeGirderDirection.North Or _orientation = LatticeGirderDirection.South Then
                ' Rasterfachwerkgurt in Nord-Süd-Orientierung
                Dim subElementPlan As LatticeGirderSubElementPlan = New LatticeGirderSubElementPlan(Me.Viewport, orientation, New vp_Point(_startPoint.X, _startPoint.Y + (i * LatticeGirderSubElementPlan.Length)), insideClippingPolygon, outsideClippingAreas)
                ' Each segment is reset before its IsNotNullElement check. Segments that fail the
                ' check are not added, so _subElements can be larger than the number of children.
                subElementPlan.Reset()
                If subElementPlan.IsNotNullElement Then Add(subElementPlan)
            Else
                ' Rasterfachwerkgurt in Ost-West-Orientierung
                Dim subElementPlan As LatticeGirderSubElementPlan = New LatticeGirderSubElementPlan(Me.Viewport, orientation, New vp_Point(_startPoint.X + (i * LatticeGirderSubElementPlan.Length), _startPoint.Y), insideClippingPolygon, outsideClippingAreas)
                subElementPlan.Reset()
                If subElementPlan.IsNotNullElement Then Add(subElementPlan)
            End If
        Next

        ' Runs after the loop, so only the segments actually added are present when the bounds are
        ' set.
        SetBounds()
    End Sub

    ''' <summary>
    ''' Dieser Konstruktor setzt Länge und Breite aus der Anzahl der Fachwerkgurtsegmente
    ''' </summary>
    ''' <param name="subElementsCount">die Anzahl der Fachwerkgurtsegmente</param>
    Public Sub New(ByVal subElementsCount As Integer)
        ' For example, 3 segments gives a length of 3 times LatticeGirderSubElementPlan.Length.
        ' _subElements is left at 0 here.
        _length = subElementsCount * LatticeGirderSubElementPlan.Length
        _width = LatticeGirderSubElementPlan.Width
    End Sub

    Private _subElements As Integer
    Private _length As Double
    Private _width As Double
    Private _startPoint As vp_Point = New vp_Point
    Private _orientation As LatticeGirderDirection
    Private _latticeGirder As vp_Rectangle = New vp_Rectangle

    Public Property Width As Double
        Get
            Return _width
        End Get
        Set(ByVal value As Double)
            _width = value
        End Set
    End Property

    Public Property Length As Double
        Get
            Return _length
        End Get
        Set(ByVal value As Double)
            _length = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the count computed from the length, not the number of segments that were added.
    ''' </summary>
    Public Property SubElements As Integer
        Get
            Return _subElements
        End Get
        Set(ByVal value As Integer)
            _subElements = value
        End Set
    End Property
    Public Property StartPoint As vp_Point
        Get
            Return _startPoint
        End Get
        Set(ByVal value As vp_Point)
            _startPoint = value
        End Set
    End Property
    Public Property Orientation As LatticeGirderDirection
        Get
            Return _orientation
        End Get
        Set(ByVal value As LatticeGirderDirection)
            _orientation = value
        End Set
    End Property
End Class
