' Defines five DesignCode subclasses. Each one gives an ID, a display string from ToString, and a
' country code and ID. Its constructor fills the base-class lists of concrete grades, slab types,
' placing situations, bar diameters, steel grades and element types, and sets the unit fields.
' Each list is cleared and then refilled, so the insertion order here is the order the list holds.
' GetLoadIncrease maps an integer geometry case to a factor through Select Case and throws
' NotImplementedException for any case it does not list. Two of the classes also build Approval
' from one resource string by substring replacement.
Option Strict Off

Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

''' <summary>
''' The attribute gets three literal arguments. The four classes with country ID CH pass (True, 8,
''' False), while BSDesignCode passes 6 as the second argument.
''' </summary>
<HDBDesignCodeAttribute(True, 8, False)>
Public Class SIA262DesignCode
    Inherits DesignCode


#Region "Properties"

    ''' <summary>
    ''' ID and ToString return different strings here, so the short key and the display text are not
    ''' interchangeable.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "SIA 262"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "SIA 262:2003"
    End Function

    ''' <summary>
    ''' ContryCode and ContryID keep the spelling the base class declares, since an override must
    ''' match the overridden member's name exactly.
    ''' </summary>
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 41 'SIA is for switzerland the magic aeroplan number is 41 ;-)
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CH"
        End Get
    End Property

#End Region

#Region "Ctor"

    ''' <summary>
    ''' Every list is cleared before it is filled, so it holds exactly the entries below, in this
    ''' order, whatever it held before construction.
    ''' </summary>
    Sub New()

        Concrete.Clear()
        ' Each Concrete pairs a grade name with an integer. These seven grades, with the same
        ' numbers and in the same order, appear in all four CH classes.
        Concrete.Add(New Concrete("C20/25", 28800))
        Concrete.Add(New Concrete("C25/30", 32000))
        Concrete.Add(New Concrete("C30/37", 33600))
        Concrete.Add(New Concrete("C35/45", 35000))
        Concrete.Add(New Concrete("C40/50", 36300))
        Concrete.Add(New Concrete("C45/55", 37500))
        Concrete.Add(New Concrete("C50/60", 38700))

        ' Only SlabConsole and Slab are offered here. The two classes with SIA2622013 in their
        ' name also add Composite.
        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        STeelDiameter.Clear()
        ' These are thirteen diameters, all in millimetres through Linear.Create. The steps are 2
        ' mm up to 22, then 4 mm, then 6 mm for the last entry.
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(22, Linear.mm))
        STeelDiameter.Add(Linear.Create(26, Linear.mm))
        STeelDiameter.Add(Linear.Create(30, Linear.mm))
        STeelDiameter.Add(Linear.Create(34, Linear.mm))
        STeelDiameter.Add(Linear.Create(40, Linear.mm))

        ' The list is cleared and left empty, and no DefaultSteelGrade is assigned, so this code
        ' offers no steel grades.
        SteelGradList.Clear()

        ' No Clear comes first, so the 3 is appended to whatever m_SlabLiveLoadDefaultValues
        ' already holds rather than replacing it.
        m_SlabLiveLoadDefaultValues.Add(3)

        ElementTypes.Clear()

        ' Three element types are added, and HDB_T0 is not among them. The two Art03 classes put
        ' HDB_T0 first.
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        ' All three unit fields are set to millimetre-based units, so any code reading them sees
        ' mm for lengths and mm2 for areas.
        Me.m_MainLinearUnit = Linear.mm
        Me.m_SlabLinearUnit = Linear.mm
        Me.m_AsSurfaceUnit = Surface.mm2

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each listed case returns a fixed factor. Case 3 gives 0.5 / 0.7 ≈ 0.7143, case 7 gives 2/3 ≈
    ''' 0.6667, case 1 gives 0.9 and case 101 gives 0. An unlisted case such as 0 or 11 throws
    ''' NotImplementedException with the case number in the message, so callers may pass only listed
    ''' cases.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

        Dim retVal As Double

        Select Case geometryCase
            Case 1, 5, 10
                retVal = 0.9
            Case 2, 3, 6, 8, 9
                ' The quotient is evaluated in Double, giving about 0.7142857 rather than a
                ' rounded literal.
                retVal = 0.5 / 0.7
            Case 4, 7
                retVal = 2.0 / 3.0
            Case 101
                ' Case 101 yields zero instead of falling through to the exception.
                retVal = 0.0
            Case Else
                ' any other things, i hope not
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

        Return retVal

    End Function

#End Region

End Class

''' <summary>
''' Zif0.3
''' </summary>
<HDBDesignCodeAttribute(True, 8, False)>
Public Class SIA262Art03DesignCode
    Inherits DesignCode


#Region "Properties"

    ''' <summary>
    ''' This class splits ID and ToString the same way as SIA262DesignCode: "SIA 262 03" is the key,
    ''' and the display text carries the Zif/art 0.3 wording.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "SIA 262 03"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "SIA 262:2003 Zif/art 0.3"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 41 'SIA is for switzerland the magic aeroplan number is 41 ;-)
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CH"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            ' Takes the CH26203Approval resource text and rewrites every occurrence of "262" into
            ' the longer form shown. String.Replace matches ordinally and case-sensitively, and it
            ' returns a new string, leaving the resource untouched.
            Return My.Resources.DesignCodeRessource.CH26203Approval.Replace("262", "262:2003")
        End Get
    End Property


#End Region

#Region "Ctor"

    ''' <summary>
    ''' Builds the same tables as SIA262DesignCode, except that ElementTypes additionally starts
    ''' with HDB_T0.
    ''' </summary>
    Sub New()

        Concrete.Clear()
        Concrete.Add(New Concrete("C20/25", 28800))
        Concrete.Add(New Concrete("C25/30", 32000))
        Concrete.Add(New Concrete("C30/37", 33600))
        Concrete.Add(New Concrete("C35/45", 35000))
        Concrete.Add(New Concrete("C40/50", 36300))
        Concrete.Add(New Concrete("C45/55", 37500))
        Concrete.Add(New Concrete("C50/60", 38700))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)

        ' The steel grade list is emptied and not refilled, as in SIA262DesignCode, so no grade is
        ' offered.
        SteelGradList.Clear()

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(22, Linear.mm))
        STeelDiameter.Add(Linear.Create(26, Linear.mm))
        STeelDiameter.Add(Linear.Create(30, Linear.mm))
        STeelDiameter.Add(Linear.Create(34, Linear.mm))
        STeelDiameter.Add(Linear.Create(40, Linear.mm))

        m_SlabLiveLoadDefaultValues.Add(3)

        ElementTypes.Clear()

        ' HDB_T0 comes first, followed by the same three types as SIA262DesignCode, so the list
        ' holds four entries.
        ElementTypes.Add(HDBArt.HDB_T0)
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        Me.m_MainLinearUnit = Linear.mm
        Me.m_SlabLinearUnit = Linear.mm
        Me.m_AsSurfaceUnit = Surface.mm2

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Duplicates the factor table of SIA262DesignCode.GetLoadIncrease, so editing one table leaves
    ''' the other unchanged.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

        Dim retVal As Double

        Select Case geometryCase
            Case 1, 5, 10
                retVal = 0.9
            Case 2, 3, 6, 8, 9
                retVal = 0.5 / 0.7
            Case 4, 7
                retVal = 2.0 / 3.0
            Case 101
                retVal = 0.0
            Case Else
                ' any other things, i hope not
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

        Return retVal

    End Function

#End Region

End Class

''' <summary>
''' 2013
''' </summary>
<HDBDesignCodeAttribute(True, 8, False)>
Public Class SIA2622013DesignCode
    Inherits DesignCode


#Region "Properties"

    ''' <summary>
    ''' Unlike the other classes, ID and ToString here return identical text.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "SIA 262:2013"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "SIA 262:2013"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 41 'SIA is for switzerland the magic aeroplan number is 41 ;-)
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CH"
        End Get
    End Property

#End Region

#Region "Ctor"

    Sub New()

        Concrete.Clear()
        Concrete.Add(New Concrete("C20/25", 28800))
        Concrete.Add(New Concrete("C25/30", 32000))
        Concrete.Add(New Concrete("C30/37", 33600))
        Concrete.Add(New Concrete("C35/45", 35000))
        Concrete.Add(New Concrete("C40/50", 36300))
        Concrete.Add(New Concrete("C45/55", 37500))
        Concrete.Add(New Concrete("C50/60", 38700))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        ' Composite is the third slab type. Of the five classes, only this one and
        ' SIA2622013Art03DesignCode add it.
        SlabTypes.Add(EnumDictionary.SlabTyp.Composite)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(22, Linear.mm))
        STeelDiameter.Add(Linear.Create(26, Linear.mm))
        STeelDiameter.Add(Linear.Create(30, Linear.mm))
        STeelDiameter.Add(Linear.Create(34, Linear.mm))
        STeelDiameter.Add(Linear.Create(40, Linear.mm))

        SteelGradList.Clear()
        ' B500 and B700 are offered. DefaultSteelGrade is then set to B500, which is a member of
        ' this list.
        SteelGradList.Add(ESteelGrad.B500)
        SteelGradList.Add(ESteelGrad.B700)

        DefaultSteelGrade = ESteelGrad.B500

        m_SlabLiveLoadDefaultValues.Add(3)

        ElementTypes.Clear()

        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)
        Me.m_MainLinearUnit = Linear.mm
        Me.m_SlabLinearUnit = Linear.mm
        Me.m_AsSurfaceUnit = Surface.mm2

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Factors change from the first two classes for cases 2 to 9. Cases 2, 3 and 6 give 0.7
    ''' instead of ≈0.7143, cases 4 and 7 give 0.65 instead of ≈0.6667, and cases 8 and 9 get their
    ''' own branch with 0.75. Cases 1, 5 and 10 (0.9) and 101 (0) stay the same.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

        Dim retVal As Double

        Select Case geometryCase
            Case 1, 5, 10
                retVal = 0.9
            Case 2, 3, 6
                retVal = 0.7
            Case 4, 7
                retVal = 0.65
            Case 8, 9
                ' Dividing 3.0 by 4.0 gives exactly 0.75 in Double.
                retVal = 3.0 / 4.0
            Case 101
                retVal = 0.0
            Case Else
                ' any other things, i hope not
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

        Return retVal

    End Function

#End Region

End Class

''' <summary>
''' Zif 0.4
''' </summary>
<HDBDesignCodeAttribute(True, 8, False)>
Public Class SIA2622013Art03DesignCode
    Inherits DesignCode


#Region "Properties"

    ''' <summary>
    ''' The ID text ends in "03" while ToString shows 0.4, so the two strings disagree on that
    ''' number.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "SIA 262:2013 03"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "SIA 262:2013 Zif/art 0.4"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 41 'SIA is for switzerland the magic aeroplan number is 41 ;-)
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CH"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            ' Three replacements run in order, each on every occurrence. "03" becomes "0.4", then
            ' "0.3" becomes "0.4", then each "262" gets the longer edition form. For example, "SIA
            ' 262 Zif 0.3" passes the first step unchanged because it holds no "03". The second
            ' step turns it into "SIA 262 Zif 0.4", and the third extends the 262. Any "03" inside
            ' other text is also rewritten by the first step.
            Return My.Resources.DesignCodeRessource.CH26203Approval.Replace("03", "0.4").Replace("0.3", "0.4").Replace("262", "262:2013")
        End Get
    End Property


#End Region

#Region "Ctor"

    ''' <summary>
    ''' Fills the same lists as SIA2622013DesignCode, plus HDB_T0 at the head of ElementTypes. Steel
    ''' grades are filled before PlacingSituation here.
    ''' </summary>
    Sub New()

        Concrete.Clear()
        Concrete.Add(New Concrete("C20/25", 28800))
        Concrete.Add(New Concrete("C25/30", 32000))
        Concrete.Add(New Concrete("C30/37", 33600))
        Concrete.Add(New Concrete("C35/45", 35000))
        Concrete.Add(New Concrete("C40/50", 36300))
        Concrete.Add(New Concrete("C45/55", 37500))
        Concrete.Add(New Concrete("C50/60", 38700))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        SlabTypes.Add(EnumDictionary.SlabTyp.Composite)

        SteelGradList.Clear()
        SteelGradList.Add(ESteelGrad.B500)
        SteelGradList.Add(ESteelGrad.B700)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(22, Linear.mm))
        STeelDiameter.Add(Linear.Create(26, Linear.mm))
        STeelDiameter.Add(Linear.Create(30, Linear.mm))
        STeelDiameter.Add(Linear.Create(34, Linear.mm))
        STeelDiameter.Add(Linear.Create(40, Linear.mm))

        DefaultSteelGrade = ESteelGrad.B500

        m_SlabLiveLoadDefaultValues.Add(3)

        ElementTypes.Clear()

        ElementTypes.Add(HDBArt.HDB_T0)
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)
        Me.m_MainLinearUnit = Linear.mm
        Me.m_SlabLinearUnit = Linear.mm
        Me.m_AsSurfaceUnit = Surface.mm2

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Duplicates the factor table of SIA2622013DesignCode.GetLoadIncrease. For example, case 8
    ''' returns 0.75 and case 4 returns 0.65.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

        Dim retVal As Double

        Select Case geometryCase
            Case 1, 5, 10
                retVal = 0.9
            Case 2, 3, 6
                retVal = 0.7
            Case 4, 7
                retVal = 0.65
            Case 8, 9
                retVal = 3.0 / 4.0
            Case 101
                retVal = 0.0
            Case Else
                ' any other things, i hope not
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

        Return retVal

    End Function

#End Region
End Class

''' <summary>
''' British Standard
''' </summary>
<HDBDesignCodeAttribute(True, 6, False)>
Public Class BSDesignCode
    Inherits DesignCode


#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "BS"
        End Get
    End Property

    ''' <summary>
    ''' ToString returns an approval reference that differs from the "BS" ID, so neither can stand
    ''' in for the other.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "HDB - CARES Appr. TA 5013"
    End Function

    ''' <summary>
    ''' The country code 44 and country ID GB are the only values here that differ from the CH
    ''' classes' 41 and CH.
    ''' </summary>
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 44
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "GB"
        End Get
    End Property

#End Region

#Region "Ctor"

    ''' <summary>
    ''' Four concrete grades with their own integers, ten bar diameters, an empty steel grade list,
    ''' a live-load default of 4, and HDB_T0 as the only element type.
    ''' </summary>
    Sub New()

        Concrete.Clear()
        Concrete.Add(New Concrete("B25", 30000))
        Concrete.Add(New Concrete("B35", 34000))
        Concrete.Add(New Concrete("B45", 37000))
        Concrete.Add(New Concrete("B55", 39000))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)

        SteelGradList.Clear()

        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        ' After 20 mm this series goes to 25 and 28 mm. Those sizes are not in the CH lists, which
        ' use 22 and 26 instead.
        STeelDiameter.Add(Linear.Create(25, Linear.mm))
        STeelDiameter.Add(Linear.Create(28, Linear.mm))

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        ' A 4 is appended without a prior Clear, where the CH classes append 3.
        m_SlabLiveLoadDefaultValues.Add(4)

        ElementTypes.Clear()

        ElementTypes.Add(HDBArt.HDB_T0)
        ' Only the two linear units are set. m_AsSurfaceUnit keeps whatever value it had before
        ' this constructor ran, whereas the CH classes set it to mm2.
        Me.m_MainLinearUnit = Linear.mm
        Me.m_SlabLinearUnit = Linear.mm

    End Sub

#End Region

#Region "Methods"

    'BS
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

        Dim bs As Double

        ' Returns the whole numbers 15, 40 or 25 rather than the fractions of the CH classes.
        ' Cases 10 and 101 are not listed here, so they throw NotImplementedException, as any
        ' other unlisted case does.
        Select Case geometryCase
            Case 1, 5
                bs = 15
            Case 2, 3, 6, 8, 9
                bs = 40
            Case 4, 7
                bs = 25
            Case Else
                ' any other things, i hope not
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

        Return bs

    End Function

#End Region

End Class
