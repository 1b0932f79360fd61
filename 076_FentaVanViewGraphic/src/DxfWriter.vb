Imports System.Globalization
Imports System.IO

''' <summary>
''' Writes a drawing as an ASCII DXF file (AutoCAD R12 entities: LINE, CIRCLE, POLYLINE, TEXT).
''' World units are centimetres; the file holds millimetres.
''' </summary>
Public Class DxfWriter
    Implements IDisposable

    ''' <summary>The writer that DXF() of the drawn objects writes into.</summary>
    Public Shared Property Current As DxfWriter

    Private ReadOnly m_fileName As String
    ''' <summary>
    ''' Entity records are buffered here because the layer table comes before the ENTITIES section
    ''' in the file, and it is complete only once every entity has named its layer.
    ''' </summary>
    Private ReadOnly m_entities As New StringWriter(CultureInfo.InvariantCulture)
    Private ReadOnly m_layers As New List(Of String)
    Private m_closed As Boolean
    ''' <summary>
    ''' World centimetres times 10 give file millimetres, so x = 12.5 is written as 125.
    ''' </summary>
    Private Const Factor As Double = 10.0

    Public Sub New(fileName As String)
        m_fileName = fileName
    End Sub

    ''' <summary>
    ''' Returns the live list, so a layer added here gets a table entry even if no entity uses it.
    ''' </summary>
    Public ReadOnly Property Layers As IList(Of String)
        Get
            Return m_layers
        End Get
    End Property

    Private Sub Pair(code As Integer, value As String)
        m_entities.WriteLine(code.ToString(CultureInfo.InvariantCulture))
        m_entities.WriteLine(value)
    End Sub

    Private Sub Pair(code As Integer, value As Double)
        ' Writes up to six decimals with a dot separator and no trailing zeros: 125.0 becomes
        ' "125" and 0.1234567 becomes "0.123457".
        Pair(code, value.ToString("0.######", CultureInfo.InvariantCulture))
    End Sub

    Private Sub Head(entity As String, layer As String, color As Integer)
        ' An empty or missing layer goes to layer "0", as it also does in the VERTEX and SEQEND
        ' records of PolyLine.
        If String.IsNullOrEmpty(layer) Then layer = "0"
        If Not m_layers.Contains(layer) Then m_layers.Add(layer)
        Pair(0, entity)
        Pair(8, layer)
        ' Colour group 62 is written only for 1 to 255. Any other value leaves it out, so the
        ' entity takes its layer's colour.
        If color > 0 AndAlso color < 256 Then Pair(62, color.ToString(CultureInfo.InvariantCulture))
    End Sub

    Public Sub Line(layer As String, color As Integer, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        Head("LINE", layer, color)
        Pair(10, x1 * Factor) : Pair(20, y1 * Factor) : Pair(30, 0.0)
        Pair(11, x2 * Factor) : Pair(21, y2 * Factor) : Pair(31, 0.0)
    End Sub

    Public Sub Circle(layer As String, color As Integer, x As Double, y As Double, r As Double)
        Head("CIRCLE", layer, color)
        Pair(10, x * Factor) : Pair(20, y * Factor) : Pair(30, 0.0)
        Pair(40, r * Factor)
    End Sub

    Public Sub PolyLine(layer As String, color As Integer, points As IList(Of PointF), closed As Boolean)
        ' A polyline of fewer than two points writes nothing and registers no layer.
        If points.Count < 2 Then Return
        Head("POLYLINE", layer, color)
        ' 66 = 1 announces the VERTEX records that follow until SEQEND. The header's own 10/20/30
        ' point is zero.
        Pair(66, "1")
        Pair(10, 0.0) : Pair(20, 0.0) : Pair(30, 0.0)
        Pair(70, If(closed, "1", "0"))
        For Each p As PointF In points
            Pair(0, "VERTEX")
            Pair(8, If(String.IsNullOrEmpty(layer), "0", layer))
            Pair(10, p.X * Factor) : Pair(20, p.Y * Factor) : Pair(30, 0.0)
        Next
        Pair(0, "SEQEND")
        Pair(8, If(String.IsNullOrEmpty(layer), "0", layer))
    End Sub

    ''' <summary>A text; the angle is in radians, counter-clockwise.</summary>
    Public Sub Text(layer As String, color As Integer, x As Double, y As Double, height As Double, angle As Double, value As String)
        If String.IsNullOrEmpty(value) Then Return
        Head("TEXT", layer, color)
        Pair(10, x * Factor) : Pair(20, y * Factor) : Pair(30, 0.0)
        Pair(40, height * Factor)
        ' A line break inside the value would split its line and shift every later code/value
        ' pair, so CR and LF become spaces.
        Pair(1, value.Replace(vbCr, " ").Replace(vbLf, " "))
        Pair(50, angle * 180 / System.Math.PI)
    End Sub

    ''' <summary>Writes the file: header, the layer table and the entities.</summary>
    Public Sub Close()
        ' Only the first Close writes. Entities added afterwards stay in the buffer and never
        ' reach the file.
        If m_closed Then Return
        m_closed = True
        Using w As New StreamWriter(m_fileName, False, New System.Text.UTF8Encoding(False))
            Dim p = Sub(code As Integer, value As String)
                        w.WriteLine(code.ToString(CultureInfo.InvariantCulture))
                        w.WriteLine(value)
                    End Sub
            p(0, "SECTION") : p(2, "HEADER")
            ' AC1009 is the R12 version code. $INSUNITS 4 declares millimetres, which matches
            ' Factor.
            p(9, "$ACADVER") : p(1, "AC1009")
            p(9, "$INSUNITS") : p(70, "4")
            p(0, "ENDSEC")
            p(0, "SECTION") : p(2, "TABLES")
            p(0, "TABLE") : p(2, "LAYER") : p(70, m_layers.Count.ToString(CultureInfo.InvariantCulture))
            For Each l As String In m_layers
                p(0, "LAYER") : p(2, l) : p(70, "0") : p(62, "7") : p(6, "CONTINUOUS")
            Next
            p(0, "ENDTAB")
            p(0, "ENDSEC")
            p(0, "SECTION") : p(2, "ENTITIES")
            w.Write(m_entities.ToString())
            p(0, "ENDSEC")
            p(0, "EOF")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose only frees the buffer and writes nothing; the file exists only after Close.
        m_entities.Dispose()
    End Sub
End Class
