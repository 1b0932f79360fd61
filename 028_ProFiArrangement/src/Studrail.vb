' Builds and holds a stud rail: an ordered list of elements laid end to end from an insert point,
' along a direction inherited from StudrailPosition. The Create overloads fill the list from
' calculation results, either by parsing inside and outside type strings or from a plain list of
' element names. Each pass first clears the old elements, places each element at the running sum
' of the lengths before it, then totals the length and anchor count. MoveTo and MoveDrive only
' shift or turn the inherited insert point and direction. GetXMLValues and SetXMLValues write and
' read position, angle and each element's own XML, and Clone copies the object by a binary
' serialization round trip.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml
Imports SellaVia.Math
Imports ProFi.Contracts

''' <summary>
''' Clone relies on BinaryFormatter, so this class, its base and every element type reachable from
''' it must be serializable.
''' </summary>
<Serializable()> _
Public Class Studrail
    Inherits StudrailPosition
    Implements IStudRail

    Private _Marking As String = String.Empty
    ''' <summary>
    ''' Elements in rail order; when the result has an inside type, index 0 holds that inner
    ''' element.
    ''' </summary>
    Private _Elements As New List(Of IStudRailElement)
    Private _length As Double = 0
    ''' <summary>
    ''' Sum of Anchors.Count over all elements, recomputed at the end of each Create.
    ''' </summary>
    Private _AnchorsCount As Integer = 0
    Private _SPElement As Boolean = False
    Private _RailType As StudRailType = 0

    Public Sub New()
    End Sub

    Public Sub New(insertPoint As SellaVia.Math.Vector2D, direction As SellaVia.Math.Vector2D)
        MyBase.New(insertPoint, direction)
    End Sub

#Region " Properties"
    Public Property Marking As String Implements IStudRail.Marking
        Get
            Return _Marking
        End Get
        Set(value As String)
            _Marking = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, so callers that add or remove items change this rail directly.
    ''' </summary>
    Public ReadOnly Property Elements As List(Of IStudRailElement) Implements IStudRail.Elements
        Get
            Return _Elements
        End Get
    End Property

    ''' <summary>
    ''' Always 0, whatever the elements or their start distance.
    ''' </summary>
    Public ReadOnly Property DistanceToInsertPoint As Double Implements IStudRail.DistanceToInsertPoint
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Set by Create to the sum of all element lengths, excluding the start distance.
    ''' </summary>
    Public ReadOnly Property Length As Double Implements IStudRail.Length
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property RailType As StudRailType Implements IStudRail.RailType
        Get
            Return _RailType
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only the insert point moves; the direction is left as it was.
    ''' </summary>
    Public Sub MoveTo(x As Double, y As Double) Implements IStudRail.MoveTo
        m_InsertPoint.X = x
        m_InsertPoint.Y = y
    End Sub

    Public Sub MoveDrive(dx As Double, dy As Double, angle As Double) Implements IStudRail.MoveDrive
        MoveDrive(dx, dy, angle, Nothing)
    End Sub

    ''' <summary>
    ''' The direction is turned first, then the insert point is rotated about Drehpunkt if one is
    ''' given, and dx and dy are added last. As a result the offset is not turned by angle. With
    ''' Drehpunkt Nothing the point itself is not rotated.
    ''' </summary>
    Public Sub MoveDrive(dx As Double, dy As Double, angle As Double, Drehpunkt As SellaVia.Math.Vector2D) Implements IStudRail.MoveDrive
        m_Direction.Rotate(angle)
        If Drehpunkt IsNot Nothing Then m_InsertPoint.RotateAt(angle, Drehpunkt)
        m_InsertPoint.X += dx
        m_InsertPoint.Y += dy
    End Sub

    ''' <summary>
    ''' Serializes the whole object graph to memory and reads it back, so the copy gets its own
    ''' element list rather than sharing this one.
    ''' </summary>
    Public Function Clone() As IStudRail Implements ProFi.Contracts.IStudRail.Clone
        Dim ms As New MemoryStream
        Dim bf As New BinaryFormatter
        bf.Serialize(ms, Me)
        ms.Seek(0, SeekOrigin.Begin)
        Dim obj As IStudRail = DirectCast(bf.Deserialize(ms), IStudRail)
        ms.Close()
        Return obj
    End Function

    ''' <summary>
    ''' Resets only the elements and the SP flag; insert point, direction, marking and length stay
    ''' until Create overwrites them.
    ''' </summary>
    Public Sub Clear()
        _Elements.Clear()
        _SPElement = False
    End Sub
    ''' <summary>
    ''' The shorter overloads pass 0 for whichever of startDistance and railType they omit.
    ''' </summary>
    Public Sub Create(xP As Double, yP As Double, Results As ICalculationResultsHDB) Implements IStudRail.Create
        Create(xP, yP, Results, 0, 0)
    End Sub

    Public Sub Create(xP As Double, yP As Double, Results As ICalculationResultsHDB, railType As StudRailType) Implements IStudRail.Create
        Create(xP, yP, Results, 0, railType)
    End Sub

    Public Sub Create(xP As Double, yP As Double, Results As ICalculationResultsHDB, startDistance As Double) Implements IStudRail.Create
        Create(xP, yP, Results, startDistance, 0)
    End Sub

    Public Sub Create(xP As Double, yP As Double, Results As ICalculationResultsHDB, startDistance As Double, railType As StudRailType) Implements IStudRail.Create
        ' A Nothing result leaves the rail unchanged, because Clear runs only after this check.
        If Results Is Nothing Then Exit Sub
        _RailType = railType

        Dim ein, aus, ges As Integer
        Dim Ein_Rail_Ele, Aus_Rail_Ele As String
        Dim EinCount, AusCount As Integer

        ein = 0
        aus = 0
        Ein_Rail_Ele = String.Empty
        Aus_Rail_Ele = String.Empty
        EinCount = 0
        AusCount = 0

        Dim i As Integer, Art As EnumDictionary.HDBArt
        Dim StartPos As Double

        Clear()
        m_InsertPoint.X = xP
        m_InsertPoint.Y = yP

        ' Example: inside "A" and outside "2x B" give the marking "A + 2x B"; with an empty
        ' outside only the inside type is shown.
        If Results.StudrailTypeOutside.Length > 0 Then
            _Marking = $"{Results.StudrailTypeInside} + {Results.StudrailTypeOutside}"
        Else
            _Marking = Results.StudrailTypeInside
        End If

        If Results.StudrailTypeInside.Length > 0 Then
            ein = 1
            ' True only when "SP" occurs after the first character of the inside type.
            _SPElement = (Results.StudrailTypeInside.IndexOf("SP") > 0)
        End If

        ' Enum.Parse throws if StudrailType is not a member name or value of HDBArt.
        Art = [Enum].Parse(GetType(EnumDictionary.HDBArt), Results.StudrailType)
        ' Decides whether the outside string describes outer elements at all. For Art 0 or 2 it
        ' must contain "HDB" anywhere; for 3 it must start with "D"; otherwise it must start with
        ' "3". Any other position is forced to -1.
        Select Case Art
            Case 0, 2
                i = Results.StudrailTypeOutside.IndexOf("HDB")
            Case 3
                i = Results.StudrailTypeOutside.IndexOf("D")
                If i <> 0 Then i = -1
            Case Else
                i = Results.StudrailTypeOutside.IndexOf("3")
                If i <> 0 Then i = -1
        End Select

        If (i < 0) Then
            aus = 0
        Else
            ' Example "2x HDB1 + 3x HDB2": before the plus, Ein_Rail_Ele becomes "HDB1" with
            ' EinCount 2; after it, Aus_Rail_Ele becomes "HDB2" with AusCount 3. That makes aus 5.
            i = Results.StudrailTypeOutside.IndexOf("+")
            If (i > -1) Then
                Ein_Rail_Ele = Results.StudrailTypeOutside.Substring(0, i)
                Aus_Rail_Ele = Results.StudrailTypeOutside.Substring(i + 1)

                i = InStr(Ein_Rail_Ele, "x")
                If (i = 0) Then
                    EinCount = 1
                Else
                    ' The count before "x" is converted with CByte, so it must be numeric and no
                    ' more than 255, or the conversion throws.
                    EinCount = CByte(Left(Ein_Rail_Ele, i - 1))
                    Ein_Rail_Ele = Trim(Mid(Ein_Rail_Ele, i + 1))
                End If

                i = InStr(Aus_Rail_Ele, "x")
                If (i = 0) Then
                    AusCount = 1
                Else
                    AusCount = CByte(Left(Aus_Rail_Ele, i - 1))
                    Aus_Rail_Ele = Trim(Mid(Aus_Rail_Ele, i + 1))
                End If
            Else
                ' Without a plus the whole outside string is one run counted in EinCount, and no
                ' Aus elements are made.
                AusCount = 0

                Ein_Rail_Ele = Results.StudrailTypeOutside

                i = InStr(Ein_Rail_Ele, "x")
                If (i = 0) Then
                    EinCount = 1
                Else
                    EinCount = CByte(Left(Ein_Rail_Ele, i - 1))
                    Ein_Rail_Ele = Trim(Mid(Ein_Rail_Ele, i + 1))
                End If
            End If
            aus = EinCount + AusCount
        End If

        ges = ein + aus
        ' Empty placeholders are added first, then filled in order by the three loops below.
        For i = 1 To ges
            _Elements.Add(New StudrailElement)
        Next

        i = 0
        StartPos = startDistance
        Dim anz_ele As Integer
        If (ein > 0) Then
            ' Innenschiene erzeugen
            With CType(_Elements(0), StudrailElement)
                .Create(StartPos, 0, Results.StudrailTypeInside, Art)

                StartPos += .Length

                i += 1
            End With
        End If
        ' i points past the inner element if one was made, so these EinCount elements follow it
        ' directly. When no outer part was found, EinCount is 0 and the loop does nothing.
        For anz_ele = i To i + EinCount - 1
            ' Einschienen erzeugen
            With CType(_Elements(anz_ele), StudrailElement)
                .Create(StartPos, 0, Ein_Rail_Ele, Art)

                StartPos += .Length

                i += 1
            End With
        Next
        ' Everything left after the inner and Ein elements gets the Aus type.
        For anz_ele = i To _Elements.Count - 1
            ' Außenschienen erzeugen
            With CType(_Elements(anz_ele), StudrailElement)
                .Create(StartPos, 0, Aus_Rail_Ele, Art)

                StartPos += .Length

                i += 1
            End With
        Next

        ' AnchorsCount ermmitteln
        _AnchorsCount = 0
        For i = 0 To _Elements.Count - 1
            _AnchorsCount += _Elements.Item(i).Anchors.Count
        Next i

        ' Länge ermmitteln
        _length = StartPos - startDistance
    End Sub
    ''' <summary>
    ''' Builds the rail from a list of element names, starting at distance 0, and leaves RailType
    ''' unchanged.
    ''' </summary>
    Public Sub Create(xP As Double, yP As Double, Results As ICalculationResultsHDBSValues)
        If Results Is Nothing Then Exit Sub

        Dim xneu, startdistance As Double
        Dim Art As EnumDictionary.HDBArt


        xneu = 0


        startdistance = xneu
        Art = [Enum].Parse(GetType(EnumDictionary.HDBArt), Results.StudrailType)

        Clear()
        m_InsertPoint.X = xP
        m_InsertPoint.Y = yP

        _Marking = String.Empty

        ' Consecutive equal names are merged into one marking term. Example: "A", "A", "B" gives
        ' "2xA + B", but still adds three elements.
        For i As Integer = 0 To Results.ElementsOnRail.Count - 1
            Dim s As String = Results.ElementsOnRail.Item(i)
            Dim x As Integer = 1
            For n As Integer = i + 1 To Results.ElementsOnRail.Count - 1
                If s = Results.ElementsOnRail.Item(n) Then
                    x += 1
                Else
                    Exit For
                End If
            Next n
            If x > 1 Then
                s = String.Format("{0}x{1}", x, s)
                ' Skips the rest of the run by advancing the loop variable, so the outer loop
                ' resumes at the next different name.
                i += (x - 1)
            End If

            If _Marking.Length > 0 Then _Marking &= " + "
            _Marking &= s

            Dim Anz_ele As Integer = 0
            For n As Integer = 0 To x - 1
                _Elements.Add(New StudrailElement)
                With CType(_Elements(_Elements.Count - 1), StudrailElement)
                    ' Item(i) now points at the last entry of the run, which equals every name in
                    ' it.
                    .Create(startdistance, 0, Results.ElementsOnRail.Item(i), Art)

                    startdistance += .Length

                    Anz_ele += 1
                End With
            Next n
        Next i

        ' AnchorsCount ermmitteln
        _AnchorsCount = 0
        For i = 0 To _Elements.Count - 1
            _AnchorsCount += _Elements.Item(i).Anchors.Count
        Next i

        ' xneu is 0, so the length equals the summed element lengths.
        _length = startdistance - xneu
    End Sub

    ''' <summary>
    ''' Returns an XML fragment with no root element; numbers are written with ToString in the
    ''' current culture.
    ''' </summary>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim s As String = String.Empty
        s &= SellaVia.XML.ValueString("RefPointX", m_InsertPoint.X.ToString())
        s &= SellaVia.XML.ValueString("RefPointY", m_InsertPoint.Y.ToString())
        s &= SellaVia.XML.ValueString("Angle", m_Direction.Angle.ToString())
        s &= "<StudElementList>"
        For i As Integer = 0 To _Elements.Count - 1
            s &= "<StudElement>"
            ' Each element must implement IDataXMLValues, or the cast throws.
            s &= CType(_Elements(i), SellaVia.Data.IDataXMLValues).GetXMLValues()
            s &= "</StudElement>"
        Next i
        s &= "</StudElementList>"
        Return s
    End Function

    ''' <summary>
    ''' Missing RefPointX, RefPointY or Angle nodes fall back to 0, leaving the rail at the origin
    ''' pointing along +X.
    ''' </summary>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then Exit Sub

        Clear()
        m_InsertPoint.X = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("RefPointX"), "value", 0)
        m_InsertPoint.Y = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("RefPointY"), "value", 0)
        ' The direction is rebuilt from the unit X vector turned by the stored angle, so any
        ' earlier direction is discarded.
        m_Direction = New SellaVia.Math.Vector2D(1, 0)
        m_Direction.Rotate(SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Angle"), "value", 0))

        xmlNode = xmlNode.SelectSingleNode("StudElementList")
        If xmlNode IsNot Nothing Then
            Dim nodes As XmlNodeList = xmlNode.SelectNodes("StudElement")
            If nodes IsNot Nothing Then
                For i As Integer = 0 To nodes.Count - 1
                    _Elements.Add(New StudrailElement)
                    ' Index i lines up with the new element because Clear emptied the list before
                    ' this loop.
                    CType(_Elements(i), SellaVia.Data.IDataXMLValues).SetXMLValues(nodes(i))
                Next i
            End If
        End If
    End Sub
End Class
