' Parses a studrail marking string into a strip size, a total length and a list of anchors with
' their spacings, and stores the marking and anchors as XML. Create clears the element, picks a
' parsing path by the marking's leading characters and reads the numeric fields in that path's
' order. It then adds n anchors, either evenly spaced over the length or taken from an explicit
' spacing list. The XML methods save and restore only the marking and the anchors; length, strip
' size and insert distance are set only by Create.
Imports ProFi.Contracts
Imports System.Text.RegularExpressions
Imports SellaVia.Math
Imports SellaVia.Common
Imports SellaVia.Measurement

<Serializable()> Public Class StudrailElement
    Implements Contracts.IStudRailElement

#Region " attributes "

    Private _Marking As String = String.Empty

    Private _DistanceToInsertPoint As Double = 0
    Private _Length As Double = 0
    Private _Anchors As New System.Collections.Generic.List(Of Contracts.IAnchor)

    Private _InsertPoint As PointD
    Private _Angle As Double = 0
    ''' <summary>
    ''' Clear restores these same defaults; only markings starting with D, 31 or 32 set _SmallStrip
    ''' to False and the thickness to 15.
    ''' </summary>
    Private _SmallStrip As Boolean = True
    Private _StripThickness As Double = 4
    Private _StripWidth As Integer

#End Region ' attributes

#Region " public methods "

    ''' <summary>
    ''' Create calls this first, so a second Create starts from an empty anchor list instead of
    ''' appending to the previous one.
    ''' </summary>
    Public Sub Clear()
        _Marking = String.Empty
        _DistanceToInsertPoint = 0
        _Length = 0
        _Anchors.Clear()

        _InsertPoint = New PointD
        _Angle = 0
        _SmallStrip = True
        _StripThickness = 4
        _StripWidth = 0
    End Sub

    Public Sub Create(xP As Double, yP As Double, studrailType As String, type As ProFi.Contracts.EnumDictionary.HDBArt) Implements IStudRailElement.Create

        Dim ms As String = String.Empty
        Dim F, t, n As Integer

        Call Me.Clear()

        _DistanceToInsertPoint = xP
        _InsertPoint.X = xP
        _InsertPoint.Y = yP

        _Angle = 0

        _Marking = studrailType.Trim

        ' Markings not starting with D or 3 read the fields in the order F, t, n. For example,
        ' HDB-10/25-3/575 leaves 10/25-3/575 after the first dash, giving F=10, t=25, n=3 and
        ' ms=575.
        If Mid(_Marking, 1, 1) <> "D" And Mid(_Marking, 1, 1) <> "3" Then

            ' HDB-N, HDB-F and HDB-S markings skip their first six characters; other markings
            ' start after the first dash, with -SP removed so it does not disturb the dash
            ' splitting.
            If _Marking.Contains("HDB-N") Or
                _Marking.Contains("HDB-F") Or
                _Marking.Contains("HDB-S") Then
                ' format type HDB-1 30 60 40 80 31/-1 82 5
                ms = Mid(_Marking, 7)
            Else

                ms = Mid(_Marking, InStr(_Marking, "-") + 1)
                ms = Replace(ms, "-SP", "")
            End If

            F = Left(ms, InStr(ms, "/") - 1)

            ms = Mid(ms, InStr(ms, "/") + 1)

            t = Left(ms, InStr(ms, "-") - 1)

            ms = Mid(ms, InStr(ms, "-") + 1)

            n = Left(ms, InStr(ms, "/") - 1)

            ms = Mid(ms, InStr(ms, "/") + 1)

            'default thickness
            _StripWidth = 30
            _StripThickness = 4

        Else

            ' Every prefixed path reads F, n, t (n before t) separated by dashes. The 33 form
            ' skips past its second dash and keeps thickness 4 and _SmallStrip True; ms is set
            ' only for D, 31, 32 and 33.
            If Mid(_Marking, 1, 1) = "D" Then

                ' format type D31 62 11/-1 98 10
                ms = Mid(_Marking, InStr(_Marking, "D") + 1)

                _StripThickness = 15
                _SmallStrip = False

            ElseIf Mid(_Marking, 1, 2) = "31" Or Mid(_Marking, 1, 2) = "32" Then

                ' format type 31 62 11/-1 98 10
                ms = Mid(_Marking, 3)

                _StripThickness = 15
                _SmallStrip = False

            ElseIf Mid(_Marking, 1, 2) = "33" Then

                ' format type 33HDB-F-24-62-8/75-84-20
                ms = Mid(_Marking, InStr(InStr(_Marking, "-") + 1, _Marking, "-") + 1)

                _StripThickness = 4

            End If

            ' D10-3-25-575 gives ms=10-3-25-575, then F=10, n=3, t=25 and ms=575; the strip width
            ' is 40 because F is not 24.
            F = Left(ms, InStr(ms, "-") - 1)

            ms = Mid(ms, InStr(ms, "-") + 1)

            n = Left(ms, InStr(ms, "-") - 1)
            ms = Mid(ms, InStr(ms, "-") + 1)

            t = Left(ms, InStr(ms, "-") - 1)
            ms = Mid(ms, InStr(ms, "-") + 1)

            _StripWidth = IIf(F = 24, 60, 40)
        End If

        ' -SP shifts the insert distance by 1.5*F - 75, so F=10 and xP=500 give 440; the division
        ' is floating, so F=11 adds 16.5.
        If _Marking.Contains("-SP") Then
            _DistanceToInsertPoint -= 75
            _DistanceToInsertPoint += (3 * F) / 2      '1-2-3-Abstand
        End If

        ' With no parenthesis, ms is the whole length: the first anchor gets half a spacing, the
        ' rest a full one, so length 575 with n=3 gives 95.83, then 191.67 twice.
        If InStr(ms, "(") = 0 Then

            _Length = CDbl(ms)

            Call _Anchors.Add(New Anchor(F, t, _Length / (2 * n), type))

            For i As Integer = 2 To n
                Call _Anchors.Add(New Anchor(F, t, (_Length / n), type))
            Next

            Exit Sub
        End If

        '   jede Anker-Toleranz im Format a(-|+bmm)  -  i.A. +0mm/-2mm
        '   60,20(-2mm)/1835(-0mm)/60,20(-2mm)
        _Length = CDbl(Left(ms, InStr(ms, "(") - 1))
        ' Only the text inside the first parenthesis remains: the explicit spacing list.
        ms = Mid(ms, InStr(ms, "(") + 1)
        ms = Left(ms, InStr(ms, ")") - 1)

        ' HDB-F adds a trailing spacing of 75 to the list and the same 75 to the length.
        If _Marking.Contains("HDB-F") Then
            ms &= "/75"
            _Length += 75
        End If

        ' ms = 180x10/60x20(-2mm)
        '  ! perhaps no piece no (-mm)
        If ms.Contains("x") Then

            Dim seriesReplacer As String = String.Empty

            'RegEx to find studrail-anchor series
            Dim reg As String = String.Format("\d+x\d+/?")

            Dim r As Regex = New System.Text.RegularExpressions.Regex(reg)
            Dim m As Match = r.Match(ms)

            While m.Success

                ' "AxB" stands for A spacings of B, so "3x200" or "3x200/" expands to "200/200/200/".
                Dim digits As Integer = Regex.Match(m.Value, "\d+x").Value.Replace("x", "")
                Dim spacings As Integer = Regex.Match(m.Value, "x\d+").Value.Replace("x", "")

                seriesReplacer = String.Empty

                For i As Integer = 1 To digits
                    seriesReplacer &= String.Format("{0}/", spacings)
                Next

                ms = ms.Remove(m.Index, m.Length).Insert(m.Index, seriesReplacer)
                ' The next search starts after the inserted text, so already expanded spacings are
                ' skipped; 95/2x190/ becomes 95/190/190/.
                m = r.Match(ms, m.Index + seriesReplacer.Length)

            End While

        End If


        ' Takes the first n slash-terminated values in order; any later entries are ignored.
        For i As Integer = 1 To n

            Call _Anchors.Add(New Anchor(F, t, CDbl(Left(ms, InStr(ms, "/") - 1)), type))

            ms = Mid(ms, InStr(ms, "/") + 1)
        Next

    End Sub

#End Region

#Region " IDataXMLValues "

    ''' <summary>
    ''' Writes Designation, then one Anchor element per anchor in list order, each wrapping that
    ''' anchor's own values.
    ''' </summary>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim str As String = String.Empty

        str &= SellaVia.XML.ValueString("Designation", _Marking)

        For i As Integer = 0 To _Anchors.Count - 1
            str &= "<Anchor>"
            str &= CType(_Anchors.Item(i), SellaVia.Data.IDataXMLValues).GetXMLValues
            str &= "</Anchor>"
        Next

        Return str
    End Function

    ''' <summary>
    ''' A Nothing node changes nothing. Each new Anchor is appended and then filled through index i,
    ''' which is that anchor only when the list started empty.
    ''' </summary>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode IsNot Nothing Then
            _Marking = SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Designation"), "value", String.Empty)

            Dim anchor As System.Xml.XmlNodeList = xmlNode.SelectNodes("Anchor")
            If anchor IsNot Nothing Then
                For i As Integer = 0 To anchor.Count - 1
                    _Anchors.Add(New ProFi.Arrangement.Anchor)
                    CType(_Anchors.Item(i), SellaVia.Data.IDataXMLValues).SetXMLValues(anchor(i))
                Next
            End If
        End If
    End Sub

#End Region

#Region " properties "

    ''' <summary>
    ''' Returns the live list, so changes made by callers alter this element's anchors.
    ''' </summary>
    Public ReadOnly Property Anchors As System.Collections.Generic.List(Of Contracts.IAnchor) Implements IStudRailElement.Anchors
        Get
            Return _Anchors
        End Get
    End Property

    Public Property Marking As String Implements IStudRailElement.Marking
        Get
            Return _Marking
        End Get
        Set(ByVal Value As String)
            _Marking = Value
        End Set
    End Property

    Public Property DistanceToInsertPoint As Double Implements IStudRailElement.DistanceToInsertPoint
        Get
            Return _DistanceToInsertPoint
        End Get
        Set(ByVal Value As Double)
            _DistanceToInsertPoint = Value
        End Set
    End Property

    Public ReadOnly Property Length As Double Implements IStudRailElement.Length
        Get
            Return _Length
        End Get
    End Property

    Public ReadOnly Property StripWidth As Double Implements IStudRailElement.StripWidth
        Get
            Return _StripWidth
        End Get
    End Property

    Public ReadOnly Property StripThickness As Double Implements IStudRailElement.StripThickness
        Get
            Return _StripThickness
        End Get
    End Property

#End Region

End Class
