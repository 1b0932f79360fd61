' Converts an HDB calculation document, read from a file or from a string, into a reshaped XML
' string that OuterXml exposes. Load or LoadXml passes the source to the nested XMLDocument.
' XMLDocument walks the DOCUMENT root and hands each section (the header, each HDB_CALCULATION and
' the order list) to a small builder class whose getXML returns a fragment; the fragments are
' joined with StringBuilder and wrapped in a new DOCUMENT element. Builders read attributes by
' fixed element names, rename them, and pass numeric values through the shared ConvertInto
' overloads, which reparse them with the invariant culture and rewrite centimetre, kN and similar
' source units into millimetre- and newton-based units. The shared _DesignCode field carries each
' calculation's design code from DocumentCalculationCommon to the slab builder, so a calculation's
' common part must be built before its geometry is serialised.
Imports System.Globalization
Imports System.Text
Imports System.Xml
Imports Pririra.Contracts
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts

''' <summary>
''' Call Load or LoadXml first, then read OuterXml. Each call replaces the previous result.
''' </summary>
Public Class HdbFileXmlConverter : Implements IFileXMLConverter

#Region "Private Classes"

  ''' <summary>
  ''' Holds either a path or an XML string and produces the body placed inside the converter's
  ''' DOCUMENT element: the header, then CALCULATION_LIST, then ORDER_LIST, in that order.
  ''' </summary>
  Private Class XMLDocument
    Private Header As DocumentHeader
    Private fileName As String = String.Empty
    ''' <summary>
    ''' xml takes precedence over fileName: getXML loads from the file only when xml is empty.
    ''' </summary>
    Private xml As String = String.Empty

    ''' <summary>
    ''' Single-argument form used by Load; the empty xml makes getXML read from the file path.
    ''' </summary>
    Public Sub New(ByVal fileName As String)
      Me.New(fileName, String.Empty)
    End Sub

    Public Sub New(ByVal fileName As String, ByVal xml As String)
      MyBase.New()
      Me.fileName = fileName
      Me.xml = xml
    End Sub

    ''' <summary>
    ''' The root must be named DOCUMENT; if it is absent, m is Nothing and the first
    ''' SelectSingleNode on it throws. A missing HEADER or ORDER_LIST is passed on as Nothing and
    ''' handled by those builders. Zero HDB_CALCULATION nodes still yield an empty CALCULATION_LIST
    ''' element.
    ''' </summary>
    Public Function getXML() As String
      Dim doc As New System.Xml.XmlDocument()
      ' With no resolver, external DTDs and entities referenced by the source are not fetched
      ' while loading.
      doc.XmlResolver = Nothing
      If xml.Length > 0 Then
        doc.LoadXml(xml)
      Else
        doc.Load(fileName)
      End If
      Dim sb As New StringBuilder
      Dim m As XmlNode = doc.SelectSingleNode("DOCUMENT")

      Dim documentHeader As New DocumentHeader(m.SelectSingleNode("HEADER"))
      sb.Append(documentHeader.getXML())

      sb.Append("<CALCULATION_LIST>")

      Dim calcList As XmlNodeList = m.SelectNodes("HDB_CALCULATION")
      ' Calculations whose design code DocumentCalculation does not accept return an empty string,
      ' so they drop out of the list instead of leaving an empty element.
      For Each c As XmlNode In calcList
        Dim calculation As New DocumentCalculation(c)
        sb.Append(calculation.getXML())
      Next
      sb.Append("</CALCULATION_LIST>")

      Dim denunciationList As New DocumentOrderList(m.SelectSingleNode("ORDER_LIST"))
      sb.Append(denunciationList.getXML())
      Return sb.ToString()
    End Function

  End Class

  ''' <summary>
  ''' Rewrites the source HEADER into a HEADER/Project element. When the node is absent the same
  ''' structure is still emitted, with Version set to a placeholder and every project field empty,
  ''' so the output always has the same elements.
  ''' </summary>
  Private Class DocumentHeader
    Private xmlNode As XmlNode

    Public Sub New(ByVal xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder

      If xmlNode IsNot Nothing Then
        ' Keeps only the text before the first space of the HDB attribute; a value without spaces
        ' passes through whole. Once HEADER exists, every child element and attribute read here is
        ' required, and a missing one throws NullReferenceException.
        Dim version As String = xmlNode("Version").Attributes("HDB").Value
        version = version.Split(" "c)(0)

        Dim bp3 As XmlElement = xmlNode("Building_Project")
        Dim bp1 As String = bp3.Attributes("BP1").Value
        Dim bp2 As String = bp3.Attributes("BP2").Value
        Dim bp3str As String = bp3.Attributes("BP3").Value
        Dim adr0 As String = xmlNode("Address").Attributes("A1").Value
        Dim adr1 As String = xmlNode("Address").Attributes("A2").Value
        Dim prNr As String = xmlNode("Project_Number").Attributes("PN").Value

        sb.Append("<HEADER>")
        sb.Append(XML.ValueString("Version", version))
        sb.Append("<Project>")
        sb.Append(XML.ValueString("Project_0", bp1))
        sb.Append(XML.ValueString("Project_1", bp2))
        sb.Append(XML.ValueString("Project_2", bp3str))
        sb.Append(XML.ValueString("Adr_0", adr0))
        sb.Append(XML.ValueString("Adr_1", adr1))
        sb.Append(XML.ValueString("PrNr", prNr))
        sb.Append("</Project>")
        sb.Append("</HEADER>")
      Else
        sb.Append("<HEADER>")
        sb.Append(XML.ValueString("Version", "????"))
        sb.Append("<Project>")
        sb.Append(XML.ValueString("Project_0", ""))
        sb.Append(XML.ValueString("Project_1", ""))
        sb.Append(XML.ValueString("Project_2", ""))
        sb.Append(XML.ValueString("Adr_0", ""))
        sb.Append(XML.ValueString("Adr_1", ""))
        sb.Append(XML.ValueString("PrNr", ""))
        sb.Append("</Project>")
        sb.Append("</HEADER>")
      End If
      Return sb.ToString()
    End Function

  End Class

  ''' <summary>
  ''' Builds one HDB_CALCULATION element, or an empty string when the design code is not in the
  ''' accepted list. The common part is constructed first because its constructor sets the shared
  ''' _DesignCode, which the slab builder reads later inside geometry.getXML.
  ''' </summary>
  Private Class DocumentCalculation
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      ' Requires a POSITION child with Label and Basis attributes. The constructor reads both at
      ' once and throws if either is missing.
      Dim common As New DocumentCalculationCommon(xmlNode("POSITION"))
      ' ConvertDesignCode returns an empty string for unknown or non-numeric codes, and that value
      ' falls into Case Else. For example, Basis "6" maps to "DIN 1045-1" and is converted. Basis
      ' "4" maps to "BS", and the whole calculation is skipped.
      Select Case common.DesignCodeString
        Case "DIN 1045-1", "HDB + DIN 1045-1",
             "EC2FRA", "EC2D",
             "EC2ITA", "SWE",
             "SIA 262", "SIA 262 03",
             "EC2SWE", "ETA",
             "ETAD", "ETANOR",
             "ETAA", "ETASWE",
             "SIA 262:2013", "SIA 262:2013 03"
          ' The builders below only store their nodes here. Attributes are read when getXML runs,
          ' so a missing child node surfaces as an exception during serialisation. Geometry and
          ' loads both receive SLAB and COLUMN, and arrangement and CAD both read ARRANGEMENT.
          Dim geometry As New DocumentCalculationGeometry(xmlNode("SLAB"), xmlNode("COLUMN"), xmlNode("OPENINGS"))
          Dim loads As New DocumentLoads(xmlNode("SLAB"), xmlNode("COLUMN"))
          Dim latticeBeam As New DocumentLatticeBeam(xmlNode("LatticeBeam"))
          Dim shearHead As New DocumentSteelShearHead(xmlNode("SteelShearHead"))
          Dim arrangement As New DocumentArrangement(xmlNode("ARRANGEMENT"))
          Dim cad As New DocumentCAD(xmlNode("ARRANGEMENT"))
          If common.DesignCodeString.Trim() = String.Empty Then
            Return sb.ToString()
          Else
            ' Text carries the position label outside Common. The order of appends fixes the order
            ' of child elements in the output.
            sb.Append("<HDB_CALCULATION>")
            sb.Append(XML.ValueString("Text", common.PositionString))
            sb.Append(common.getXML())
            sb.Append(geometry.getXML())
            sb.Append(loads.getXML())
            sb.Append(latticeBeam.getXML())
            sb.Append(shearHead.getXML())
            sb.Append(arrangement.getXML())
            sb.Append(cad.getXML())
            sb.Append("</HDB_CALCULATION>")
            Return sb.ToString()
          End If

        Case Else
          Return String.Empty
      End Select

    End Function
  End Class

  ''' <summary>
  ''' Reads the POSITION node. Label and design code are taken eagerly in the constructor; the
  ''' remaining attributes are read lazily in getXML.
  ''' </summary>
  Private Class DocumentCalculationCommon
    Private xmlElement As XmlElement
    Private _positionString As String = String.Empty
    Private designCode As String = String.Empty

    Public Sub New(ByRef xmlElement As XmlElement)
      Me.xmlElement = xmlElement
      Me._positionString = xmlElement.Attributes("Label").Value
      Me.designCode = ConvertDesignCode(xmlElement.Attributes("Basis").Value)
      ' Publishes the design code to the shared field so DocumentCalculationGeometrySlab can
      ' choose its area conversion. Because the field is Shared, it holds the code of whichever
      ' calculation was constructed last, across all converter instances.
      _DesignCode = designCode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder

      ' Note, Count and Case are required attributes. Count is copied verbatim without any numeric
      ' check.
      Dim strComment As String = xmlElement.Attributes("Note").Value
      Dim strCount As String = xmlElement.Attributes("Count").Value
      Dim unitCase As String = ConvertUnitCase(xmlElement.Attributes("Case").Value)

      sb.Append("<Common>")
      sb.Append(XML.ValueString("Comment", strComment))
      sb.Append(XML.ValueString("DesignCode", designCode))
      sb.Append(XML.ValueString("Count", strCount))
      sb.Append(XML.ValueString("UnitCase", unitCase))
      sb.Append("</Common>")

      Return sb.ToString()
    End Function

    Public ReadOnly Property PositionString() As String
      Get
        Return _positionString
      End Get
    End Property

    Public ReadOnly Property DesignCodeString() As String
      Get
        Return designCode
      End Get
    End Property

    ''' <summary>
    ''' Maps the numeric Basis attribute to a design code name. Non-numeric input and numbers
    ''' outside the listed cases give an empty string, and 2 and 3 both map to "PL".
    ''' </summary>
    Private Function ConvertDesignCode(ByRef str As String) As String
      Dim designCodeInt As Integer = 0
      Dim designCode As String = String.Empty
      If Integer.TryParse(str, designCodeInt) Then
        Select Case designCodeInt
          Case 2 : designCode = "PL"
          Case 3 : designCode = "PL"
          Case 4 : designCode = "BS"
          Case 6 : designCode = "DIN 1045-1"
          Case 7 : designCode = "SIA 162"
          Case 8 : designCode = "ÖNorm97"
          Case 9 : designCode = "HDB + DIN 1045-1"
          Case 10 : designCode = "SIA 262 03"
          Case 11 : designCode = "SIA 262"
          Case 17 : designCode = "EC2FRA"
          Case 18 : designCode = "EC2D"
          Case 19 : designCode = "EC2ITA"
          Case 20 : designCode = "SWE"
        End Select
      End If
      Return designCode
    End Function

    ''' <summary>
    ''' Upper-cases the text and strips every "FALL", so "Fall3" becomes "3". Text without that word
    ''' is only upper-cased.
    ''' </summary>
    Private Function ConvertUnitCase(ByRef str As String) As String
      Return str.ToUpper().Replace("FALL", "")
    End Function
  End Class

  ''' <summary>
  ''' Groups slab, column and openings under one Geometry element. The slab is built first so its
  ''' edge string can be handed to the column builder.
  ''' </summary>
  Private Class DocumentCalculationGeometry
    Private xmlNodeSlab As XmlNode
    Private xmlNodeColumn As XmlNode
    Private xmlNodeOpenings As XmlNode

    Public Sub New(ByRef xmlNodeSlab As XmlNode, ByRef xmlNodeColumn As XmlNode, ByRef xmlNodeOpenings As XmlNode)
      Me.xmlNodeSlab = xmlNodeSlab
      Me.xmlNodeColumn = xmlNodeColumn
      Me.xmlNodeOpenings = xmlNodeOpenings
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim slab As New DocumentCalculationGeometrySlab(xmlNodeSlab)
      Dim column As New DocumentCalculationGeometryColumn(xmlNodeColumn, slab.EdgeString)
      Dim openingsList As New DocumentCalculationGeometryOpeningsList(xmlNodeOpenings)

      sb.Append("<Geometry>")
      sb.Append(slab.getXML())
      sb.Append(column.getXML())
      sb.Append(openingsList.getXML())
      sb.Append("</Geometry>")

      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' Serialises the SLAB node into the Slab element. Lengths are converted from centimetres to
  ''' millimetres, and reinforcement areas from square centimetres to square millimetres except
  ''' under the SIA codes.
  ''' </summary>
  Private Class DocumentCalculationGeometrySlab
    Private xmlNode As XmlNode
    Private edgeStr As String

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
      ' Edge/e is read in the constructor because the column needs it before this slab's getXML
      ' runs. A SLAB without Edge therefore throws here, inside
      ' DocumentCalculationGeometry.getXML.
      Me.edgeStr = xmlNode("Edge").Attributes("e").Value
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      ' Every element and attribute read in this method is required unless it is guarded by
      ' HasAttribute. A missing one throws NullReferenceException.
      Dim strThickness As String = xmlNode("Thickness").Attributes("d0").Value
      Dim strEffHeight As String = xmlNode("Effective_height").Attributes("hm").Value
      Dim strEffHeightY As String = strEffHeight

      ' DmY falls back to the plain effective height when dm_y is absent or not a number. For
      ' example, hm "18" with a non-numeric dm_y gives both Dm and DmY "180.0" after conversion.
      ' This TryParse uses the current thread culture, unlike ConvertInto.
      If xmlNode("Effective_height").HasAttribute("dm_y") Then
        strEffHeightY = xmlNode("Effective_height").Attributes("dm_y").Value
        Dim dummy As Double
        If Not Double.TryParse(strEffHeightY, dummy) Then
          strEffHeightY = strEffHeight
        End If
      End If

      Dim reinfRatioNode As XmlElement = xmlNode("Reinforcement_ratio")
      Dim strReinfRatio As String = reinfRatioNode.Attributes("mue").Value
      Dim strReinfRatioY As String = reinfRatioNode.Attributes("mue_y").Value
      Dim strReinfRatioReq As String = reinfRatioNode.Attributes("mue_erf").Value
      Dim strReinfAreaX As String = reinfRatioNode.Attributes("as_x").Value
      Dim strReinfAreaY As String = reinfRatioNode.Attributes("as_y").Value
      Dim strReinf As String = xmlNode("Reinforcement").Attributes("Value").Value

      Dim coverNode As XmlElement = xmlNode("Cover")
      Dim strCover As String = coverNode.Attributes("co").Value
      Dim strCoverCrit As String = coverNode.Attributes("cu").Value

      Dim spanNode As XmlElement = xmlNode("Span_lengths")
      Dim strLx As String = spanNode.Attributes("lx").Value
      ' Empty span lengths become "0". LX and LY are not unit-converted and are emitted as read.
      If strLx.Length = 0 Then
        strLx = "0"
      End If
      Dim strLy As String = spanNode.Attributes("ly").Value
      If strLy.Length = 0 Then
        strLy = "0"
      End If

      ' Spaces are stripped from the concrete class name. GrainSize defaults to "32" when the
      ' attribute is absent.
      Dim strConcrete As String = xmlNode("Concrete").Attributes("Bk").Value.Replace(" ", "")
      Dim strGrainSize As String = "32"
      If xmlNode("Concrete").HasAttribute("GrainSize") Then
        strGrainSize = xmlNode("Concrete").Attributes("GrainSize").Value
      End If

      Dim strk1k2 As String = xmlNode("K1K2").Attributes("k").Value
      Dim strSlapType As String = xmlNode("Art").Attributes("Value").Value
      Dim strSyma As String = xmlNode("syma").Attributes("s").Value
      Dim strSteel As String = xmlNode("Steel").Attributes("AlfaS").Value
      Dim strPosEdge As String = xmlNode("Edge").Attributes("e").Value

      Dim strAlfaUcrit As String = xmlNode("AngleF9").Attributes("alfa").Value
      Dim strMembraneEffect As String = xmlNode("Membrane_effect").Attributes("m").Value

      ' ConvertInto rewrites the strings in place through ByRef, and unparseable text becomes
      ' "0.0". For example, a thickness "25" in centimetres is written as "250.0".
      ConvertInto(strThickness, Linear.cm, Linear.mm)

      ConvertInto(strEffHeight, Linear.cm, Linear.mm)
      ConvertInto(strEffHeightY, Linear.cm, Linear.mm)
      ConvertInto(strCover, Linear.cm, Linear.mm)
      ConvertInto(strCoverCrit, Linear.cm, Linear.mm)

      ' Areas are converted only outside the SIA codes. For example, as_x "5.65" becomes "565.0"
      ' under "DIN 1045-1" but stays "5.65", unformatted, under "SIA 262". This choice depends on
      ' the current calculation's common part having set _DesignCode just before.
      Select Case _DesignCode
        Case "SIA 262", "SIA 262 03",
             "SIA 262:2013", "SIA 262:2013 03"
        Case Else
          ConvertInto(strReinfAreaX, Surface.cm2, Surface.mm2)
          ConvertInto(strReinfAreaY, Surface.cm2, Surface.mm2)
      End Select


      sb.Append("<Slab>")
      sb.Append(XML.ValueString("h", strThickness))
      sb.Append(XML.ValueString("Dm", strEffHeight))
      sb.Append(XML.ValueString("DmY", strEffHeightY))
      sb.Append(XML.ValueString("co", strCover))
      sb.Append(XML.ValueString("cu", strCoverCrit))
      sb.Append(XML.ValueString("LX", strLx))
      sb.Append(XML.ValueString("LY", strLy))
      sb.Append(XML.ValueString("GrainSize", strGrainSize))
      sb.Append(XML.ValueString("Concrete", strConcrete))
      sb.Append(XML.ValueString("Steel", ConvertSteel(strSteel)))
      ' Enum.Parse accepts either a member name or its numeric value from Art/Value, and throws
      ' ArgumentException for anything else. The output always uses the member name.
      sb.Append(XML.ValueString("SlapType", [Enum].Parse(GetType(EnumDictionary.SlabTyp), strSlapType).ToString()))
      ' Only the exact string "0" means false. Any other value, including an empty one, gives
      ' "true".
      sb.Append(XML.ValueString("IsAlfaUcrit", IIf(strAlfaUcrit = "0", "false", "true").ToString))
      sb.Append(XML.ValueString("IsMembraneEffect", strMembraneEffect))
      ' ReinforcementInputOptionIndex is always written as "0".
      sb.Append(XML.ValueString("ReinforcementInputOptionIndex", "0"))
      sb.Append("<Reinf_rho>")
      sb.Append(XML.ValueString("Rho", strReinfRatio))
      sb.Append(XML.ValueString("RhoY", strReinfRatioY))
      sb.Append("</Reinf_rho>")
      sb.Append("<ReinfArea>")
      sb.Append(XML.ValueString("asX", strReinfAreaX))
      sb.Append(XML.ValueString("asY", strReinfAreaY))
      sb.Append("</ReinfArea>")
      sb.Append("</Slab>")

      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Exactly "1.3" selects III. Every other value, including empty or "1.30", selects IIIV.
    ''' </summary>
    Private Function ConvertSteel(ByRef str As String) As String
      If "1.3".Equals(str) Then
        Return ESteelGrad.III.ToString()
      Else
        Return ESteelGrad.IIIV.ToString()
      End If
    End Function

    Public ReadOnly Property EdgeString() As String
      Get
        Return edgeStr
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Serialises COLUMN dimensions and edge flags. The edge string is upper-cased once in the
  ''' constructor so the "X" tests below ignore letter case.
  ''' </summary>
  Private Class DocumentCalculationGeometryColumn
    Private xmlNode As XmlNode
    Private edgeString As String

    Public Sub New(ByRef xmlNode As XmlNode, ByRef edgeString As String)
      Me.xmlNode = xmlNode
      Me.edgeString = edgeString.ToUpper()
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      ' The load case comes from the sibling POSITION element, reached through the parent node,
      ' with "FALL" stripped as in ConvertUnitCase. For example, "Fall5" gives 5. CInt throws if
      ' what remains is not numeric.
      Dim columnCase As Integer = CInt(xmlNode.ParentNode.SelectSingleNode("POSITION").Attributes("Case").Value.ToString().ToUpper().Replace("FALL", ""))

      Dim dimensionNode As XmlElement = xmlNode("Dimension")
      Dim distanceNode As XmlElement = xmlNode("Distance")
      Dim penetrationDepthNode As XmlElement = xmlNode("PenetrationDepth")

      Dim strD As String = dimensionNode.Attributes("d").Value
      Dim strB As String = dimensionNode.Attributes("b").Value
      Dim strRD As String = distanceNode.Attributes("rd").Value
      Dim strRB As String = distanceNode.Attributes("rb").Value
      ' Each of the first four edge characters is an independent flag: "X" sets it and anything
      ' else clears it. For example, "X--X" makes isEdL and isEdU true. The string needs at least
      ' four characters or the indexing throws. The flags are written in the order L, O, R, U, not
      ' in the order of the characters.
      Dim isEdL As String = (edgeString(0) = "X"c).ToString()
      Dim isEdR As String = (edgeString(1) = "X"c).ToString()
      Dim isEdO As String = (edgeString(2) = "X"c).ToString()
      Dim isEdU As String = (edgeString(3) = "X"c).ToString()

      ' PenetrationDepth is optional. Without it the depth is "0", which converts to "0.0".
      Dim strPenetrationDepth As String = "0"

      If penetrationDepthNode IsNot Nothing Then
        strPenetrationDepth = penetrationDepthNode.Attributes("ha").Value
      End If

      ConvertInto(strD, Linear.cm, Linear.mm)
      ConvertInto(strB, Linear.cm, Linear.mm)
      ConvertInto(strRD, Linear.cm, Linear.mm)
      ConvertInto(strRB, Linear.cm, Linear.mm)
      ConvertInto(strPenetrationDepth, Linear.cm, Linear.mm)


      If "".Equals(strRD) Then
        strRD = "0.0"
      End If
      If "".Equals(strRB) Then
        strRB = "0.0"
      End If

      sb.Append("<Column>")
      ' For cases 5, 6, 7 and 9 the two dimensions swap places, so a takes b and b takes d. Every
      ' other case writes d as a and b as b. For example, d "30" and b "40" in case 6 give a
      ' "400.0" and b "300.0".
      Select Case columnCase
        Case 5, 6, 7, 9
          sb.Append(XML.ValueString("a", strB))
          sb.Append(XML.ValueString("b", strD))
        Case Else
          sb.Append(XML.ValueString("a", strD))
          sb.Append(XML.ValueString("b", strB))
      End Select
      sb.Append(XML.ValueString("c", strRD))
      sb.Append(XML.ValueString("e", strRB))
      sb.Append(XML.ValueString("PenetrationDepth", strPenetrationDepth))
      sb.Append(XML.ValueString("isEdL", isEdL))
      sb.Append(XML.ValueString("isEdO", isEdO))
      sb.Append(XML.ValueString("isEdR", isEdR))
      sb.Append(XML.ValueString("isEdU", isEdU))
      sb.Append("</Column>")
      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' OPENINGS and its OPENING_LIST child must both exist. An empty list still produces the
  ''' Openings/OpeningList wrapper.
  ''' </summary>
  Private Class DocumentCalculationGeometryOpeningsList
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim openingList As XmlNodeList = xmlNode("OPENING_LIST").SelectNodes("OPENING")
      sb.Append("<Openings>")
      sb.Append("<OpeningList>")
      For Each o As XmlNode In openingList
        Dim opening As New DocumentCalculationGeometryOpening(o)
        sb.Append(opening.getXML())
      Next
      sb.Append("</OpeningList>")
      sb.Append("</Openings>")

      Return sb.ToString()
    End Function

  End Class

  ''' <summary>
  ''' One OPENING element. Its four required size and position attributes are converted from
  ''' centimetres to millimetres.
  ''' </summary>
  Private Class DocumentCalculationGeometryOpening
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim strDX As String = xmlNode.Attributes("dx").Value
      Dim strDY As String = xmlNode.Attributes("dy").Value
      Dim strXS As String = xmlNode.Attributes("xs").Value
      Dim strYS As String = xmlNode.Attributes("ys").Value

      ConvertInto(strDX, Linear.cm, Linear.mm)
      ConvertInto(strDY, Linear.cm, Linear.mm)
      ConvertInto(strXS, Linear.cm, Linear.mm)
      ConvertInto(strYS, Linear.cm, Linear.mm)

      sb.Append("<Opening>")
      sb.Append(XML.ValueString("dx", strDX))
      sb.Append(XML.ValueString("dy", strDY))
      sb.Append(XML.ValueString("xs", strXS))
      sb.Append(XML.ValueString("ys", strYS))
      sb.Append("</Opening>")

      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' Gathers static and dynamic loads from SLAB and COLUMN. Forces go from kN to N, moments from
  ''' kNm to Nmm, lengths to mm, and soil pressure from kN/m² to N/mm². Factors and percentages pass
  ''' through unchanged.
  ''' </summary>
  Private Class DocumentLoads
    Private xmlNodeSlab As XmlNode
    Private xmlNodeColumn As XmlNode

    Public Sub New(ByRef xmlNodeSlab As XmlNode, ByRef xmlNodeColumn As XmlNode)
      Me.xmlNodeSlab = xmlNodeSlab
      Me.xmlNodeColumn = xmlNodeColumn
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim strSigma0 As String = xmlNodeSlab("Soil_pressure").Attributes("Sigma0").Value
      Dim strVED As String = xmlNodeColumn("Load").Attributes("Q").Value
      ' Load_dyn/Qdyn and Load_increase_BS/l are semicolon-separated lists. The meaning of each
      ' position is decided further down.
      Dim qdyn() As String = xmlNodeColumn("Load_dyn").Attributes("Qdyn").Value.Split(";"c)
      Dim strload_increase_percent As String = xmlNodeColumn("Load_increase").Attributes("LEF").Value
      Dim strGp As String = xmlNodeColumn("Load_pg").Attributes("gp").Value
      Dim strLoadIncreaseFactor() As String = xmlNodeColumn("Load_increase_BS").Attributes("l").Value.Split(";"c)

      ' PartialSafetyFactor is optional. Without it both factors are written as "0.0".
      Dim partialSafetyFactorNode As XmlElement = xmlNodeColumn("PartialSafetyFactor")
      Dim strPartialSafetyFactorG As String = "0.0"
      Dim strPartialSafetyFactorQ As String = "0.0"
      If partialSafetyFactorNode IsNot Nothing Then
        strPartialSafetyFactorG = partialSafetyFactorNode.Attributes("G").Value
        strPartialSafetyFactorQ = partialSafetyFactorNode.Attributes("Q").Value
      End If

      ' True only when a DIN4149 element exists and its Value is exactly "1".
      Dim isLoadDin4149 As Boolean = xmlNodeSlab("DIN4149") IsNot Nothing AndAlso
          String.Equals(xmlNodeSlab("DIN4149").Attributes("Value").Value, "1")

      ' Load_pg/gp is either "0" or a list. "0" means option 1 with Vg and Vq left at zero. In a
      ' list, the first entry picks the option: option 1 splits VEd by the percentages in entries
      ' 1 and 2, and option 2 takes Vg and Vq directly from entries 3 and 4.
      Dim strVg As String = "0.0"
      Dim strVq As String = "0.0"
      Dim calcOptionS As String = "1"
      If strGp <> "0" Then
        Dim Data() As String = strGp.Split(";"c)
        calcOptionS = Data(0)

        If calcOptionS = "1" Then
          Dim Ved As Double = 0

          If Double.TryParse(strVED, NumberStyles.Float, ci.NumberFormat, Ved) Then
            Dim Kg As Double = Convert.ToDouble(Data(1), ci)
            Dim Kq As Double = Convert.ToDouble(Data(2), ci)
            Dim Vg As Double = Ved / 100.0 * Kg
            strVg = Vg.ToString("#0.0#", ci)
            Dim Vq As Double = Ved / 100.0 * Kq
            strVq = Vq.ToString("#0.0#", ci)
          End If
        ElseIf calcOptionS = "2" Then
          ' With fewer than five entries, option 2 keeps Vg and Vq at "0.0" but still reports
          ' LoadCalcOptions "2".
          If Data.Length >= 5 Then
            strVg = Data(3)
            strVq = Data(4)
          End If
        End If
      End If

      Dim strIsMoment As String = False.ToString()
      Dim strEOutOfCenter As String = "0.0"
      Dim strLx1 As String = "0.0"
      Dim strLx2 As String = "0.0"
      Dim strLy1 As String = "0.0"
      Dim strLy2 As String = "0.0"
      Dim strMx As String = "0.0"
      Dim strMy As String = "0.0"
      ' Entry 0 picks the inner option, and entry 3, when present, picks the outer option. Under
      ' OeNormlxly the same entry 3 is also read as lx2.
      Dim innerOptions As String = getInnerOptions(strLoadIncreaseFactor(0))
      Dim outerOptions As String
      If strLoadIncreaseFactor.Length >= 4 Then
        outerOptions = getOuterOptions(strLoadIncreaseFactor(3))
      Else
        outerOptions = "None"
      End If

      ' This branch needs at least five entries, and its four lengths are converted from
      ' centimetres.
      If innerOptions = "OeNormlxly" Then
        ' 4=Berechnung mit lx1, ly1, lx2, ly2
        strLx1 = strLoadIncreaseFactor(1)
        strLy1 = strLoadIncreaseFactor(2)
        strLx2 = strLoadIncreaseFactor(3)
        strLy2 = strLoadIncreaseFactor(4)

        ConvertInto(strLx1, Linear.cm, Linear.mm)
        ConvertInto(strLy1, Linear.cm, Linear.mm)
        ConvertInto(strLx2, Linear.cm, Linear.mm)
        ConvertInto(strLy2, Linear.cm, Linear.mm)

      ElseIf strLoadIncreaseFactor.Length >= 6 Then
        ' Moment im schwerpunkt
        Dim isMoment As Boolean = (strLoadIncreaseFactor(4) = "0")
        ' Reached only with six or more entries and an inner option other than OeNormlxly. Entry 4
        ' equal to "0" sets IsMoment. Entry 5 is an eccentricity in metres, so "0.05" becomes
        ' "50.0". Entries 1 and 2 are moments in kNm, so "12" becomes "12000000.0" Nmm.
        strIsMoment = isMoment.ToString()

        strEOutOfCenter = strLoadIncreaseFactor(5)
        ConvertInto(strEOutOfCenter, Linear.m, Linear.mm)

        strMx = strLoadIncreaseFactor(1)
        strMy = strLoadIncreaseFactor(2)
        ConvertInto(strMx, PointMoment.kNm, PointMoment.Nmm)
        ConvertInto(strMy, PointMoment.kNm, PointMoment.Nmm)
      End If


      Dim arrayPHZI() As String = qdyn
      Dim strVEdMax As String = "0.0"
      Dim strVEdMin As String = "0.0"
      Dim strDynLoadIncreasePercent As String = "0.0"
      ' Qdyn needs at least three entries: maximum, minimum and percentage. Otherwise all three
      ' stay "0.0".
      If arrayPHZI.Length >= 3 Then
        strVEdMax = arrayPHZI(0)
        strVEdMin = arrayPHZI(1)
        strDynLoadIncreasePercent = arrayPHZI(2)
      End If

      ConvertInto(strVEdMax, Pointload.kN, Pointload.N)
      ConvertInto(strVEdMin, Pointload.kN, Pointload.N)
      ConvertInto(strVED, Pointload.kN, Pointload.N)
      ConvertInto(strVg, Pointload.kN, Pointload.N)
      ConvertInto(strVq, Pointload.kN, Pointload.N)
      ' Soil pressure goes through the Distributedload overload, which keeps more decimals. For
      ' example, 12 kN/m² is written as "0.012" N/mm² instead of being cut to two decimals.
      ConvertInto(strSigma0, Distributedload.kN_m2, Distributedload.N_mm2)

      sb.Append("<Loads>")
      sb.Append("<Static>")
      sb.Append(XML.ValueString("LoadIncreasePercent", strload_increase_percent))
      sb.Append(XML.ValueString("TSFgammaG", strPartialSafetyFactorG))
      sb.Append(XML.ValueString("TSFgammaQ", strPartialSafetyFactorQ))
      sb.Append(XML.ValueString("VEd", strVED))
      sb.Append(XML.ValueString("Vg", strVg))
      sb.Append(XML.ValueString("Vq", strVq))
      sb.Append(XML.ValueString("Sigma0", strSigma0))
      sb.Append(XML.ValueString("Mx", strMx))
      sb.Append(XML.ValueString("My", strMy))
      sb.Append(XML.ValueString("IsLoadDin4149", isLoadDin4149.ToString()))
      sb.Append(XML.ValueString("IsMoment", strIsMoment))
      sb.Append(XML.ValueString("eOutOfCenter", strEOutOfCenter))
      sb.Append(XML.ValueString("lx1", strLx1))
      sb.Append(XML.ValueString("lx2", strLx2))
      sb.Append(XML.ValueString("ly1", strLy1))
      sb.Append(XML.ValueString("ly2", strLy2))
      sb.Append("<CalcOptions>")
      sb.Append(XML.ValueString("InnerOptions", innerOptions))
      sb.Append(XML.ValueString("OuterOptions", outerOptions))
      sb.Append(XML.ValueString("LoadCalcOptions", calcOptionS))
      sb.Append("</CalcOptions>")
      sb.Append("</Static>")
      sb.Append("<Dynamic>")
      sb.Append(XML.ValueString("VEdMax", strVEdMax))
      sb.Append(XML.ValueString("VEdMin", strVEdMin))
      sb.Append(XML.ValueString("dynLoadIncreasePercent", strDynLoadIncreasePercent))
      sb.Append("</Dynamic>")
      sb.Append("</Loads>")

      Return sb.ToString()
    End Function

    ''' <summary>
    ''' Values "1" and "2" name the outer options. Anything else, including empty, is "None".
    ''' </summary>
    Private Function getOuterOptions(ByRef value As String) As String
      Dim option1 As String = "None"
      Select Case value
        Case "1" : option1 = "Book525DAfStB"
        Case "2" : option1 = "HDBApproval"
      End Select
      Return option1
    End Function

    ''' <summary>
    ''' Any value not listed, such as "1" or empty, gives InputLoadIncreaseFactor.
    ''' </summary>
    Private Function getInnerOptions(ByRef value As String) As String
      Dim option0 As String = "InputLoadIncreaseFactor"
      Select Case value
        Case "2" : option0 = "Book525DAfStB"
        Case "3" : option0 = "HDBApproval"
        Case "4" : option0 = "OeNormlxly"
        Case "7" : option0 = "PlasticLoadIncrease"
      End Select
      Return option0
    End Function

  End Class

  ''' <summary>
  ''' LatticeBeam is optional: a missing node yields an empty string and no element. When it is
  ''' present, all seven child elements are required and their values pass through unconverted.
  ''' </summary>
  Private Class DocumentLatticeBeam
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder

      If xmlNode Is Nothing Then
        Return sb.ToString()
      End If

      Dim strDS As String = xmlNode("Diameter").Attributes("ds").Value
      Dim strB As String = xmlNode("Diagonaldistance").Attributes("B").Value
      Dim strR As String = xmlNode("BeamDistance").Attributes("r").Value
      Dim strFyk As String = xmlNode("Strength").Attributes("fyk").Value
      Dim strVRdsy As String = xmlNode("Resistance").Attributes("vRdsy").Value
      Dim strAlfa As String = xmlNode("Angle").Attributes("Alfa").Value
      Dim strIsCalculated As String = xmlNode("Calculated").Attributes("value").Value.ToUpper()
      ' IsCalculated is "True" for TRUE or WAHR in any letter case and "False" for everything
      ' else.
      strIsCalculated = ((strIsCalculated = "TRUE") OrElse (strIsCalculated = "WAHR")).ToString()
      sb.Append("<LatticeBeam>")
      sb.Append(XML.ValueString("Ds", strDS))
      sb.Append(XML.ValueString("B", strB))
      sb.Append(XML.ValueString("r", strR))
      sb.Append(XML.ValueString("fyk", strFyk))
      sb.Append(XML.ValueString("vRdsy", strVRdsy))
      sb.Append(XML.ValueString("Alfa", strAlfa))
      sb.Append(XML.ValueString("IsCalculated", strIsCalculated))
      sb.Append("</LatticeBeam>")

      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' SteelShearHead is optional, like LatticeBeam. Type is always "Auto" and the cover is converted
  ''' from centimetres. Each opening side becomes True unless its attribute is exactly "0".
  ''' </summary>
  Private Class DocumentSteelShearHead
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      If xmlNode Is Nothing Then
        Return sb.ToString()
      End If

      Dim marking As String = xmlNode("Marking").Attributes("value").Value
      Dim type As String = "Auto"
      Dim cover As String = xmlNode("Cover").Attributes("c").Value

      Dim openingNode As XmlElement = xmlNode("Opening")
      Dim bottom As String = (openingNode.Attributes("Bottom").Value <> "0").ToString()
      Dim left As String = (openingNode.Attributes("Left").Value <> "0").ToString()
      Dim right As String = (openingNode.Attributes("Right").Value <> "0").ToString()
      Dim top As String = (openingNode.Attributes("Top").Value <> "0").ToString()

      sb.Append("<SteelShearHead>")
      sb.Append(XML.ValueString("Marking", marking))
      sb.Append(XML.ValueString("Type", type))
      ConvertInto(cover, Linear.cm, Linear.mm)
      sb.Append(XML.ValueString("c", cover))
      sb.Append(XML.ValueString("IsOpeningBottom", bottom))
      sb.Append(XML.ValueString("IsOpeningLeft", left))
      sb.Append(XML.ValueString("IsOpeningRight", right))
      sb.Append(XML.ValueString("IsOpeningTop", top))
      sb.Append("</SteelShearHead>")

      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' Serialises ARRANGEMENT. Every element and attribute read here is required except Installation.
  ''' </summary>
  Private Class DocumentArrangement
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim arrangementCombination As XmlElement = xmlNode("Arrangement_combination")
      Dim combinationCell As String = arrangementCombination.Attributes("Combi_cell").Value
      Dim elementsArrangement As String = arrangementCombination.Attributes("Combination").Value
      ' Any combination value containing "Sonder" is replaced by "auto".
      If elementsArrangement.Contains("Sonder") Then elementsArrangement = "auto"
      Dim isSpecialArrangement As String = (arrangementCombination.Attributes("Combi_spez").Value <> "0").ToString()
      Dim elementCount As String = arrangementCombination.Attributes("Num_of_Elements").Value
      Dim CombiPosCount As String = arrangementCombination.Attributes("Combi_Pos").Value

      ' Site is "up" only when Installation exists and equals "1"; a missing or different value
      ' gives "down". The IsNot test runs first, so a missing attribute is never dereferenced.
      Dim site As String = IIf((arrangementCombination.Attributes("Installation") IsNot Nothing) AndAlso (arrangementCombination.Attributes("Installation").Value = "1"), "up", "down").ToString()

      Dim designationNode As XmlElement = xmlNode("Designation")
      ' Hyphens are removed from Inside and Outside but not from Between.
      Dim inside As String = designationNode.Attributes("Inside").Value.Replace("-", String.Empty)
      Dim outside As String = designationNode.Attributes("Outside").Value.Replace("-", String.Empty)
      Dim between As String = designationNode.Attributes("Between").Value
      Dim numBetween As String = designationNode.Attributes("Num_Between").Value

      Dim ArtOfElements As String = convertArtOfElement(xmlNode("Art_of_Elements").Attributes("Art").Value)
      Dim isSafeArrangement As String = (xmlNode("Save_Arrangement").Attributes("a").Value <> "0").ToString()
      Dim anchorChoice As String = xmlNode("Anchor_diameter").Attributes("choice").Value
      ' The "automat." choice becomes "auto". Otherwise only the leading digits are kept, because
      ' \d* matches at position 0. So "16 mm" gives "16", and a value that does not start with a
      ' digit gives an empty string.
      If anchorChoice = "automat." Then
        anchorChoice = "auto"
      Else
        anchorChoice = System.Text.RegularExpressions.Regex.Match(anchorChoice, "\d*").Value
      End If

      sb.Append("<Arrangement>")
      sb.Append("<Combinations>")
      sb.Append(XML.ValueString("CombiCcell", combinationCell))
      sb.Append(XML.ValueString("ElementsArrangement", elementsArrangement))
      sb.Append(XML.ValueString("IsSpecialArrangement", isSpecialArrangement))
      sb.Append(XML.ValueString("ElementCount", elementCount))
      sb.Append(XML.ValueString("CombiPosCount", CombiPosCount))
      sb.Append(XML.ValueString("Site", site))
      sb.Append("</Combinations>")
      sb.Append("<Designation>")
      sb.Append(XML.ValueString("Inside", inside))
      sb.Append(XML.ValueString("outside", outside))
      sb.Append(XML.ValueString("between", between))
      sb.Append(XML.ValueString("NumBetween", numBetween))
      sb.Append("</Designation>")
      sb.Append(XML.ValueString("Art", ArtOfElements))
      sb.Append(XML.ValueString("IsSafeArrangement", isSafeArrangement))
      sb.Append(XML.ValueString("AnchorChoice", anchorChoice))
      sb.Append("</Arrangement>")

      Return sb.ToString()
    End Function


    ''' <summary>
    ''' Maps element kinds "0" to "7" to names. Any other value yields an empty Art.
    ''' </summary>
    Private Function convertArtOfElement(ByRef str As String) As String
      Select Case str
        Case "0" : Return "HDB2er3er"
        Case "1" : Return "HDBcomplete"
        Case "2" : Return "HDB_F"
        Case "3" : Return "DEHA_RISS_31"
        Case "4" : Return "DEHA_31"
        Case "5" : Return "DEHA_32"
        Case "6" : Return "RISS_STERN"
        Case "7" : Return "HDB_SteelShearHead"
        Case Else : Return String.Empty
      End Select
    End Function

  End Class

  ''' <summary>
  ''' Without a Studrail_List child the CAD element is left out entirely. An empty list still writes
  ''' an empty CAD/StudRailList wrapper.
  ''' </summary>
  Private Class DocumentCAD
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      If xmlNode("Studrail_List") Is Nothing Then Return String.Empty
      Dim studrailList As XmlNodeList = xmlNode("Studrail_List").SelectNodes("Studrail")

      sb.Append("<CAD>")
      sb.Append("<StudRailList>")
      For Each m As XmlNode In studrailList
        Dim studRail As New DocumentStudRail(m)
        sb.Append(studRail.getXML())
      Next
      sb.Append("</StudRailList>")
      sb.Append("</CAD>")

      Return sb.ToString()
    End Function

  End Class

  ''' <summary>
  ''' A rail without Element children is dropped. The reference point comes from the rail's own
  ''' Ref_Point, or otherwise from the first element's Ref_Point, which must then exist.
  ''' </summary>
  Private Class DocumentStudRail
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim strX As String
      Dim strY As String
      Dim strAlfa As String

      Dim elementList As XmlNodeList = xmlNode.SelectNodes("Element")
      If elementList.Count = 0 Then Return String.Empty
      If xmlNode("Ref_Point") IsNot Nothing Then
        strX = xmlNode("Ref_Point").Attributes("x").Value
        strY = xmlNode("Ref_Point").Attributes("y").Value
        strAlfa = xmlNode("Ref_Point").Attributes("alfa").Value
      Else
        strX = elementList(0)("Ref_Point").Attributes("x").Value
        strY = elementList(0)("Ref_Point").Attributes("y").Value
        strAlfa = elementList(0)("Ref_Point").Attributes("alfa").Value
      End If

      sb.Append("<StudRail>")
      sb.Append(XML.ValueString("RefPointX", strX))
      sb.Append(XML.ValueString("RefPointY", strY))
      sb.Append(XML.ValueString("Angle", strAlfa))
      sb.Append("<StudElementList>")
      For Each m As XmlNode In elementList
        Dim studRailElement As New DocumentStudRailElement(m)
        sb.Append(studRailElement.getXML())
      Next
      sb.Append("</StudElementList>")
      sb.Append("</StudRail>")

      Return sb.ToString()
    End Function
  End Class

  ''' <summary>
  ''' Writes one Anchor per count in Anchor/Number/n, and all of them share the same diameter, head
  ''' diameter and height. Lengths are taken by index from Length_List. When an index has no
  ''' Part_Len or no l attribute, the previous anchor's length is repeated, and the first anchor
  ''' gets an empty Distance. None of these values are unit-converted.
  ''' </summary>
  Private Class DocumentStudRailElement
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      Dim sb As New StringBuilder
      Dim strDesignation As String = xmlNode("Marking").Attributes("m").Value
      ' A count of zero or less writes no anchors. A non-numeric count makes Convert.ToInt32
      ' throw.
      Dim anchorNumber As Integer = Convert.ToInt32(xmlNode("Anchor")("Number").Attributes("n").Value)
      Dim strLength As String
      Dim partLenList As XmlNodeList = xmlNode("Length_List").SelectNodes("Part_Len")
      Dim anchorNode As XmlElement = xmlNode("Anchor")
      Dim strDa As String = anchorNode("Diameter").Attributes("da").Value
      Dim strDk As String = anchorNode("Headdiameter").Attributes("dk").Value
      Dim strHa As String = anchorNode("Hight").Attributes("ha").Value

      sb.Append("<StudElement>")
      sb.Append(XML.ValueString("Designation", strDesignation))
      strLength = String.Empty
      For i As Integer = 0 To anchorNumber - 1
        sb.Append("<Anchor>")

        If Not partLenList(i) Is Nothing AndAlso Not partLenList(i).Attributes("l") Is Nothing Then
          strLength = partLenList(i).Attributes("l").Value
        End If

        sb.Append(XML.ValueString("Distance", strLength))
        sb.Append(XML.ValueString("Diameter", strDa))
        sb.Append(XML.ValueString("HeadDiameter", strDk))
        sb.Append(XML.ValueString("Height", strHa))
        sb.Append("</Anchor>")
      Next
      sb.Append("</StudElement>")

      Return sb.ToString()
    End Function

  End Class

  ''' <summary>
  ''' ORDER_LIST is optional at the root, and HEADER, Company and Delivery are optional inside it;
  ''' each missing level is simply left out. Leaf values are read through XML.GetAttributes with
  ''' String.Empty passed as the default argument.
  ''' </summary>
  Private Class DocumentOrderList
    Private xmlNode As XmlNode

    Public Sub New(ByRef xmlNode As XmlNode)
      Me.xmlNode = xmlNode
    End Sub

    Public Function getXML() As String
      If xmlNode Is Nothing Then Return String.Empty
      Dim sb As New StringBuilder
      sb.Append("<ORDER_LIST>")

      Dim headerNode As XmlNode = xmlNode.SelectSingleNode("HEADER")
      If headerNode IsNot Nothing Then
        sb.Append("<HEADER>")

        sb.Append(XML.ValueString("ListNo", XML.GetAttributes(Of String)(headerNode.SelectSingleNode("ListNr"), "Value", String.Empty)))
        sb.Append(XML.ValueString("DrawingNo", XML.GetAttributes(Of String)(headerNode.SelectSingleNode("PlanNr"), "Value", String.Empty)))
        Dim companyNode As XmlNode = headerNode.SelectSingleNode("Company")
        If companyNode IsNot Nothing Then
          sb.Append("<Company>")
          sb.Append(XML.ValueString("Name", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Name"), "Value", String.Empty)))
          sb.Append(XML.ValueString("Street", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Street"), "Value", String.Empty)))
          sb.Append(XML.ValueString("PostalCode", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Postal_Code"), "Value", String.Empty)))
          sb.Append(XML.ValueString("Person", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Worker"), "Value", String.Empty)))
          sb.Append(XML.ValueString("Phone", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Phone"), "Value", String.Empty)))
          sb.Append(XML.ValueString("Fax", XML.GetAttributes(Of String)(companyNode.SelectSingleNode("Fax"), "Value", String.Empty)))
          sb.Append("</Company>")
        End If

        Dim extraNode As XmlNode = headerNode.SelectSingleNode("Delivery")
        If extraNode IsNot Nothing Then
          sb.Append("<Delivery>")
          sb.Append(XML.ValueString("Name", XML.GetAttributes(Of String)(extraNode.SelectSingleNode("Name"), "Value", String.Empty)))
          sb.Append(XML.ValueString("Street", XML.GetAttributes(Of String)(extraNode.SelectSingleNode("Street"), "Value", String.Empty)))
          sb.Append(XML.ValueString("PostalCode", XML.GetAttributes(Of String)(extraNode.SelectSingleNode("Postal_Code"), "Value", String.Empty)))
          ' Delivery always carries empty Person, Phone and Fax, so it has the same fields as
          ' Company.
          sb.Append(XML.ValueString("Person", String.Empty))
          sb.Append(XML.ValueString("Phone", String.Empty))
          sb.Append(XML.ValueString("Fax", String.Empty))
          sb.Append("</Delivery>")
        End If
        sb.Append("</HEADER>")
      End If

      sb.Append("</ORDER_LIST>")
      Return sb.ToString()
    End Function

  End Class

#End Region
  ''' <summary>
  ''' Shared across all instances. Each DocumentCalculationCommon constructor writes it, and the
  ''' slab builder of the same calculation reads it.
  ''' </summary>
  Private Shared _DesignCode As String
  ''' <summary>
  ''' An empty culture name gives the invariant culture. Parsing and formatting with ci therefore
  ''' always use "." as the decimal separator, whatever the machine settings.
  ''' </summary>
  Private Shared ci As New CultureInfo("")
  Private _OuterXml As String = String.Empty
  Private _FileName As String = String.Empty

  ''' <summary>
  ''' Converts the file at fileName. _OuterXml is cleared before parsing, so if any builder throws
  ''' the property stays empty rather than keeping an older result. Returns True whenever no
  ''' exception escapes.
  ''' </summary>
  Public Function Load(ByVal fileName As String) As Boolean Implements IFileXMLConverter.Load
    Dim sb As New StringBuilder
    _OuterXml = String.Empty
    _FileName = fileName

    Dim doc = New XMLDocument(fileName)


    ' The declaration is only text at the start of the string; nothing in this method encodes the
    ' result.
    sb.Append("<?xml version='1.0' encoding='ISO-8859-1'?>")
    sb.Append("<DOCUMENT>")
    sb.Append(doc.getXML())
    sb.Append("</DOCUMENT>")

    _OuterXml = sb.ToString()

    Return True
  End Function

  ''' <summary>
  ''' Performs the same conversion on an XML string instead of a file and leaves _FileName
  ''' unchanged. As in Load, the previous result is cleared first.
  ''' </summary>
  Public Function LoadXml(ByVal xml As String) As Boolean
    Dim sb As New StringBuilder
    _OuterXml = String.Empty
    Dim doc = New XMLDocument(String.Empty, xml)

    sb.Append("<?xml version='1.0' encoding='ISO-8859-1'?>")
    sb.Append("<DOCUMENT>")
    sb.Append(doc.getXML())
    sb.Append("</DOCUMENT>")

    _OuterXml = sb.ToString()

    Return True
  End Function

  ''' <summary>
  ''' Returns the last completed conversion. It is empty before any call and after a call that
  ''' threw.
  ''' </summary>
  Public ReadOnly Property OuterXml() As String Implements IFileXMLConverter.OuterXml
    Get
      Return _OuterXml
    End Get
  End Property

  ''' <summary>
  ''' Each overload parses str with the invariant culture, converts it between two units through the
  ''' measurement types, and writes back a string with one or two decimals. For example, "2.345" cm
  ''' becomes "23.45" mm and "7" becomes "70.0". Anything unparseable, including empty text, is
  ''' treated as zero and comes back as "0.0".
  ''' </summary>
  Private Shared Sub ConvertInto(ByRef str As String, ByRef from As MeasurementUnit(Of Linear), ByRef into As MeasurementUnit(Of Linear))
    Dim dummy As Double
    If Double.TryParse(str, NumberStyles.Float, ci.NumberFormat, dummy) Then
      ' convert the value into the destination unit
      str = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(dummy, from).Value(into).ToString("#0.0#", ci)
    Else
      str = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0.0, from).Value(into).ToString("#0.0#", ci)
    End If
  End Sub

  ''' <summary>
  ''' Surface overload, used for reinforcement areas; for example, 1 cm² becomes "100.0" mm².
  ''' </summary>
  Private Shared Sub ConvertInto(ByRef str As String, ByRef from As MeasurementUnit(Of Surface), ByRef into As MeasurementUnit(Of Surface))
    Dim dummy As Double
    If Double.TryParse(str, NumberStyles.Float, ci.NumberFormat, dummy) Then
      ' convert the value into the destination unit
      str = MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Create(dummy, from).Value(into).ToString("#0.0#", ci)
    Else
      str = MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Create(0.0, from).Value(into).ToString("#0.0#", ci)
    End If
  End Sub

  ''' <summary>
  ''' Pointload overload, used for forces; for example, "2.5" kN becomes "2500.0" N.
  ''' </summary>
  Private Shared Sub ConvertInto(ByRef str As String, ByRef from As MeasurementUnit(Of Pointload), ByRef into As MeasurementUnit(Of Pointload))
    Dim dummy As Double
    If Double.TryParse(str, NumberStyles.Float, ci.NumberFormat, dummy) Then
      ' convert the value into the destination unit
      str = MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload)).Create(dummy, from).Value(into).ToString("#0.0#", ci)
    Else
      str = MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload)).Create(0.0, from).Value(into).ToString("#0.0#", ci)
    End If
  End Sub

  ''' <summary>
  ''' PointMoment overload, used for moments from kNm to Nmm.
  ''' </summary>
  Private Shared Sub ConvertInto(ByRef str As String, ByRef from As MeasurementUnit(Of PointMoment), ByRef into As MeasurementUnit(Of PointMoment))
    Dim dummy As Double
    If Double.TryParse(str, NumberStyles.Float, ci.NumberFormat, dummy) Then
      ' convert the value into the destination unit
      str = MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment)).Create(dummy, from).Value(into).ToString("#0.0#", ci)
    Else
      str = MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment)).Create(0.0, from).Value(into).ToString("#0.0#", ci)
    End If
  End Sub

  ''' <summary>
  ''' The Distributedload overload keeps up to ten decimals because kN/m² values become small N/mm²
  ''' numbers; for example, 12 becomes "0.012".
  ''' </summary>
  Private Shared Sub ConvertInto(ByRef str As String, ByRef from As MeasurementUnit(Of Distributedload), ByRef into As MeasurementUnit(Of Distributedload))
    Dim dummy As Double
    If Double.TryParse(str, NumberStyles.Float, ci.NumberFormat, dummy) Then
      ' convert the value into the destination unit
      str = MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload)).Create(dummy, from).Value(into).ToString("#0.0#########", ci)
    Else
      str = MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload)).Create(0.0, from).Value(into).ToString("#0.0#########", ci)
    End If
  End Sub
End Class
