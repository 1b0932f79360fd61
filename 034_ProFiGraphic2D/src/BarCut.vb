' Builds the side view of one stud rail: a rectangle for the bar, one AnchorCut per anchor of the
' rail, and a numbered position marking. The constructor stores the position before InitGraphic
' runs, because InitGraphic reads the position's site to set m_isDown. MoveTo then picks MoveToTop
' or MoveToBottom. Each of these places the bar, steps each anchor along by its own Distance
' (mirrored when FromLeftToRight is False) and sets the marking at the bar's middle. Fill colours
' follow the ColorProxyController through one-way bindings kept in m_bindings.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports FentaVan.Extensions
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

<Serializable()>
Public Class BarCut
    Inherits AbstractBindingPartPicture

#Region "Konstanten"

    ''' <summary>
    ''' All doubles in this class are centimetres; rail and anchor lengths arrive in millimetres and
    ''' go through ConvertLinear.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

#End Region   ' Konstanten

#Region "Attribute "

    Private m_position As HDBPosition
    Private m_isDown As Boolean = False
    Private m_Rail As vp_Rectangle = New vp_Rectangle
    Private m_markingNumber As Integer
    Private m_description As String
    Private m_marking As PositionMarking = New PositionMarking
    Private m_anchorList As List(Of AnchorCut) = New List(Of AnchorCut)
    Private m_distance As Double = 0.0
    Private m_width As Double = 0.0
    ''' <summary>
    ''' Default 4 mm bar; InitGraphic raises it to 15 mm as soon as any anchor is of DK type.
    ''' </summary>
    Private m_barHeight As Linear = Linear.Create(4, Linear.mm)
    Private m_railList As IStudRailElement = Nothing
#End Region   ' Attribute 

#Region "Construktors "

    Sub New(ByVal _Viewport As vp_Viewport, ByRef position As HDBPosition, ByRef railList As IStudRailElement, ByVal markingNumber As Integer, ByVal serviceContainer As IApplicationService)
        MyBase.New(_Viewport, serviceContainer)

        Me.Add(m_marking)

        m_markingNumber = markingNumber
        m_railList = railList

        ' Init must come first, since InitGraphic reads m_position.
        Init(position)
        InitGraphic(railList)

    End Sub

#End Region   ' Construktor 

#Region "Properties "

    Public ReadOnly Property isDown As Boolean
        Get
            Return m_isDown
        End Get
    End Property

    Public ReadOnly Property Marking As PositionMarking
        Get
            Return m_marking
        End Get
    End Property

#End Region   ' Properties 

#Region "Methods "

    Public Sub Init(ByRef position As HDBPosition)
        m_position = position
    End Sub

    Private Function ConvertLinear(ByVal arg As Double) As Linear
        Return Linear.Create(arg, Linear.mm)
    End Function

    Public Sub InitGraphic(ByRef railList As IStudRailElement)

        Me.Add(m_Rail)

        m_width = ConvertLinear(railList.Length).Value(measurementUnit)
        m_description = railList.Marking

        ' Compares the site's enum name with UP's name, so m_isDown is True exactly when the site
        ' is UP.
        m_isDown = String.Equals(m_position.Arrangement.Combinations.Site.ToString(), EElementPlacing.UP.ToString())

        Dim anchors As List(Of IAnchor) = railList.Anchors
        Dim colorProxy As ColorProxyController = Me.m_serviceProvider.GetService(Of ColorProxyController)()

        ' Anchors are only created while the list is empty, so a second InitGraphic call adds no
        ' duplicate anchors.
        If m_anchorList.Count = 0 Then
            For Each anchor As IAnchor In anchors
                Dim ank As AnchorCut = New AnchorCut(anchor, Viewport, colorProxy.StudRailAnchorColor)
                Me.Add(ank)
                ' Keeps each anchor's FillColor in step with the proxy's anchor colour after
                ' construction.
                m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Function() colorProxy.StudRailAnchorColor, Function() ank.FillColor))

                m_anchorList.Add(ank)
                If (isRISS(anchor.Type)) Then
                    m_barHeight = Linear.Create(15, Linear.mm)
                    If (Not m_isDown) Then
                        ' Only DK anchors on a bar that is not down are driven by 180 degrees
                        ' about a default vp_Point, ahead of any MoveTo.
                        ank.Drive(New vp_Point, 180)
                    End If
                End If
                ' Kept as a gap from the previous anchor; MoveToTop and MoveToBottom add these up.
                ank.Distance = ConvertLinear(anchor.Distance).Value(measurementUnit)
            Next
        End If

        ' The bar rectangle is 0.5 cm shorter than the rail: Length 600 mm gives 60 cm and a 59.5
        ' × 0.4 cm rectangle, or 59.5 × 1.5 cm with a DK anchor.
        m_Rail.SetValue(0, 0, m_width - 0.5, m_barHeight.Value(measurementUnit))
        ' The bar colour and its binding are only set when a proxy was returned.
        If (Not Object.ReferenceEquals(colorProxy, Nothing)) Then
            m_Rail.FillColor = colorProxy.StudRailBarColor
            m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Function() colorProxy.StudRailBarColor, Function() m_Rail.FillColor))
        End If

        Me.SetBounds()

    End Sub

    Public Overrides Sub MoveTo(x As Double, y As Double)
        If (isDown) Then
            MoveToBottom(x, y)
        Else
            MoveToTop(x, y)
        End If
    End Sub

    Public Sub MoveToTop(x As Double, y As Double)
        ' Left to right, the bar starts at x; right to left, it is shifted by its own width so
        ' that it ends at x.
        m_Rail.MoveTo(x + CDbl(IIf(FromLeftToRight, 0, -m_Rail.Bounds.Width)), y)

        Dim d As Double = 0.0
        For Each Ank As AnchorCut In m_anchorList
            ' Running sum: distances 5 and 20 put anchors at x + 5 and x + 25, or at x − 5 and x −
            ' 25 when mirrored.
            d += CDbl(IIf(FromLeftToRight, Ank.Distance, -Ank.Distance))
            ' Each anchor is offset from y by its own Height, whereas MoveToBottom places anchors
            ' at y unchanged.
            Ank.MoveTo(x + d, y - Ank.Height)
        Next

        ' The marking point l sits at the bar's horizontal middle, half a bar height from y. m
        ' starts 10 to its right and is turned by 90 degrees here and by −90 in MoveToBottom.
        Dim l As vp_Point = New vp_Point(x + CDbl(IIf(FromLeftToRight, Me.Width, -Me.Width)) / 2.0, y + Me.BarHeight / 2)
        Dim m As vp_Point = l.Clone
        Geo.Move(m, 10, 0)
        Geo.DrivePoint_DEG(m, l, 90)
        Marking.SetValues(m, l, m_markingNumber)

    End Sub

    Public Sub MoveToBottom(x As Double, y As Double)
        ' als Ausgangslage wird immer die Oberseite (TOP) des BarCut angesehen, 
        m_Rail.MoveTo(x + CDbl(IIf(FromLeftToRight, 0, -m_Rail.Bounds.Width)), y - Me.BarHeight)

        Dim d As Double = 0.0
        For Each Ank As AnchorCut In m_anchorList
            d += CDbl(IIf(FromLeftToRight, Ank.Distance, -Ank.Distance))
            ' Here anchors start at y itself, while the bar is drawn BarHeight below y.
            Ank.MoveTo(x + d, y)
        Next

        Dim l As vp_Point = New vp_Point(x + CDbl(IIf(FromLeftToRight, Me.Width, -Me.Width)) / 2.0, y - Me.BarHeight / 2)
        Dim m As vp_Point = l.Clone
        Geo.Move(m, 10, 0)
        ' Opposite angle to MoveToTop, with l taken half a bar height below y instead of above.
        Geo.DrivePoint_DEG(m, l, -90)
        Marking.SetValues(m, l, m_markingNumber)

    End Sub

    Private Function isRISS(ByVal art As EnumDictionary.HDBArt) As Boolean
        Return art = EnumDictionary.HDBArt.DK
    End Function

#End Region   ' Methoden 

#Region "Properties "

    Public Property Distance As Double
        Get
            Return m_distance
        End Get
        Set(value As Double)
            m_distance = value
        End Set
    End Property

    Public ReadOnly Property Width As Double
        Get
            Return m_width
        End Get
    End Property

    Public ReadOnly Property LastDistance As Double
        Get
            ' Span left after the last anchor: width 60 with distances 5, 20 and 20 gives 15.
            Dim l As Double = m_width
            For Each Ank As AnchorCut In m_anchorList
                l -= Ank.Distance
            Next
            Return l
        End Get
    End Property

    Default Public ReadOnly Property Anchor(ByVal index As Integer) As AnchorCut
        Get
            ' An out-of-range index throws ArgumentOutOfRangeException from the List.
            Return m_anchorList(index)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_anchorList.Count
        End Get
    End Property

    ''' <summary>
    ''' Flips bar placement, anchor offsets and marking position between the two directions.
    ''' </summary>
    Public Property FromLeftToRight As Boolean = True

    Public ReadOnly Property Height() As Double
        Get
            ' Adds only the first anchor's height to the bar height, rounded to 5 decimals.
            Return Math.Round(Me.BarHeight + Me.AnchorHeigth, 5)
        End Get
    End Property

    Public ReadOnly Property BarHeight() As Double
        Get
            Return m_barHeight.Value(measurementUnit)
        End Get
    End Property

    Public ReadOnly Property AnchorHeigth() As Double
        Get
            ' With no anchors this is 0, so Height is then just the bar height.
            If (m_anchorList.Count > 0) Then
                Return Math.Round(m_anchorList(0).Height, 5)
            Else
                Return 0.0
            End If
        End Get
    End Property

#End Region   ' Properties 

End Class
