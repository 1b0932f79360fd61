' Turns a steel shear head calculation result into a 2D plan or cut drawing for a viewport. The
' factory reads the head's dimensions from the results in millimetres and wraps them in a
' SteelShearHeadProfile. It then looks up a SteelShearHeadUProfile by the rounded height in a
' newly built SteelShearHeadUProfileDictionary, and picks the AN, DN or HN drawing class from the
' head type. When the results are missing, the height has no table entry, or the type is none of
' those three, the factory returns Nothing. The profile classes hold lengths as Linear
' measurements, and the U profile also derives B1 and Alfa from its height.
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement

''' <summary>
''' Builds plan and cut drawings of a steel shear head, choosing the concrete drawing class from the
''' head type and handing each one the shared service container.
''' </summary>
Public Class SteelShearHead2DFactory
    Implements Contracts.ISteelShearHead2DFactory

    ''' <summary>
    ''' Service container given to every drawing this factory creates.
    ''' </summary>
    Private m_serviceContainer As Contracts.IApplicationService
    ''' <summary>
    ''' Passed only to the cut drawings; the plan drawings are built without it.
    ''' </summary>
    Private m_withEventHandling As Boolean

    Public Sub New(ByVal serviceContainer As Contracts.IApplicationService, ByVal withEventHandling As Boolean)
        m_serviceContainer = serviceContainer
        m_withEventHandling = withEventHandling
    End Sub

#Region "Interface"

    ''' <summary>
    ''' Interface entry point for cuts; it forwards to the overload without a position.
    ''' </summary>
    Private Function ISteelShearHead2DFactory_createSteelShearHeadCut(ByVal viewPort As vp_Viewport, ByVal results As Contracts.Calculation.ISteelShearHeadResults) As vp_PartPicture Implements Contracts.ISteelShearHead2DFactory.createSteelShearHeadCut
        Return createSteelShearHeadCut(viewPort, results)
    End Function

    ''' <summary>
    ''' Interface entry point for plans; it always asks for dimension lines by passing True.
    ''' </summary>
    Private Function ISteelShearHead2DFactory_createSteelShearHeadPlan(ByVal viewPort As vp_Viewport, ByVal results As Contracts.Calculation.ISteelShearHeadResults) As vp_PartPicture Implements Contracts.ISteelShearHead2DFactory.createSteelShearHeadPlan
        Return createSteelShearHeadPlan(viewPort, results, True)
    End Function

    ''' <summary>
    ''' Unlike the other builders, this overload fills the profile's B from the head's B and its S
    ''' from minCol, so neither is zero here.
    ''' </summary>
    Public Function createSteelShearHeadPlan(ByVal viewPort As vp_Viewport, ByVal results As Contracts.Calculation.ISteelShearHeadResults) As ASteelShearHeadPlan
        Dim shearHead2D As ASteelShearHeadPlan = Nothing

        ' A missing results object or shear head falls through to the Nothing return instead of
        ' throwing.
        If Not results Is Nothing AndAlso Not results.SteelShearHead Is Nothing Then
            ' The eight-argument constructor is chosen here, so B and S carry real values
            ' converted to millimetres.
            Dim shearHeadProfile As New SteelShearHeadProfile(results.SteelShearHead.Name, results.SteelShearHead.Type,
                                                              results.SteelShearHead.A.Value(Linear.mm),
                                                              results.SteelShearHead.E.Value(Linear.mm),
                                                              results.SteelShearHead.h.Value(Linear.mm),
                                                              results.SteelShearHead.X.Value(Linear.mm),
                                                              results.SteelShearHead.B.Value(Linear.mm),
                                                              results.SteelShearHead.minCol.Value(Linear.mm))
            ' Each call builds its own table, so the drawings never share U profile instances
            ' between calls.
            Dim profileDictionary As New SteelShearHeadUProfileDictionary

            ' The key is the height in mm converted with CInt, which rounds to the nearest
            ' integer. For example, 199.6 becomes 200 and finds an entry, while 250 has no entry
            ' and the method returns Nothing.
            If profileDictionary.ContainsKey(CInt(results.SteelShearHead.h.Value(Linear.mm))) Then
                Dim uProfile As SteelShearHeadUProfile = profileDictionary(CInt(results.SteelShearHead.h.Value(Linear.mm)))

                ' Any head type other than AN, DN or HN leaves shearHead2D as Nothing.
                Select Case results.SteelShearHead.Type
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeAN
                        shearHead2D = New SteelShearHeadAN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeDN
                        shearHead2D = New SteelShearHeadDN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeHN
                        shearHead2D = New SteelShearHeadHN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile)
                End Select
            End If
        End If

        ' Nothing is returned when the results or the shear head are missing, the height is not in
        ' the table, or the type is unmatched.
        Return shearHead2D
    End Function

    ''' <summary>
    ''' Same lookup and type choice as the overload above, except that the caller decides whether
    ''' the plan shows dimension lines.
    ''' </summary>
    Public Function createSteelShearHeadPlan(ByVal viewPort As vp_Viewport, ByVal results As Contracts.Calculation.ISteelShearHeadResults, ByVal showDimensionLines As Boolean) As ASteelShearHeadPlan
        Dim shearHead2D As ASteelShearHeadPlan = Nothing

        If Not results Is Nothing AndAlso Not results.SteelShearHead Is Nothing Then
            ' Seven arguments select the constructor that passes b as 0, so both B and S of this
            ' profile are zero.
            Dim shearHeadProfile As New SteelShearHeadProfile(results.SteelShearHead.Name, results.SteelShearHead.Type,
                                                              results.SteelShearHead.A.Value(Linear.mm),
                                                              results.SteelShearHead.E.Value(Linear.mm),
                                                              results.SteelShearHead.h.Value(Linear.mm),
                                                              results.SteelShearHead.X.Value(Linear.mm),
                                                              0)
            Dim profileDictionary As New SteelShearHeadUProfileDictionary

            If profileDictionary.ContainsKey(CInt(results.SteelShearHead.h.Value(Linear.mm))) Then
                Dim uProfile As SteelShearHeadUProfile = profileDictionary(CInt(results.SteelShearHead.h.Value(Linear.mm)))

                Select Case results.SteelShearHead.Type
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeAN
                        shearHead2D = New SteelShearHeadAN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile, showDimensionLines)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeDN
                        shearHead2D = New SteelShearHeadDN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile, showDimensionLines)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeHN
                        shearHead2D = New SteelShearHeadHN2DPlan(viewPort, m_serviceContainer, shearHeadProfile, uProfile, showDimensionLines)
                End Select
            End If
        End If

        Return shearHead2D
    End Function

    ''' <summary>
    ''' Cut counterpart of the plan builders; every cut also receives the event-handling flag given
    ''' to the factory's constructor.
    ''' </summary>
    Public Function createSteelShearHeadCut(ByVal viewPort As vp_Viewport, ByVal results As Contracts.Calculation.ISteelShearHeadResults) As ASteelShearHeadCut
        Dim shearHead2D As ASteelShearHeadCut = Nothing

        If Not results Is Nothing AndAlso Not results.SteelShearHead Is Nothing Then
            ' As in the plan overload with dimension lines, B and S end up zero through the
            ' seven-argument constructor.
            Dim shearHeadProfile As New SteelShearHeadProfile(results.SteelShearHead.Name, results.SteelShearHead.Type,
                                                              results.SteelShearHead.A.Value(Linear.mm),
                                                              results.SteelShearHead.E.Value(Linear.mm),
                                                              results.SteelShearHead.h.Value(Linear.mm),
                                                              results.SteelShearHead.X.Value(Linear.mm),
                                                              0)
            Dim profileDictionary As New SteelShearHeadUProfileDictionary

            If profileDictionary.ContainsKey(CInt(results.SteelShearHead.h.Value(Linear.mm))) Then
                Dim uProfile As SteelShearHeadUProfile = profileDictionary(CInt(results.SteelShearHead.h.Value(Linear.mm)))

                Select Case results.SteelShearHead.Type
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeAN
                        shearHead2D = New SteelShearHeadAN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, m_withEventHandling)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeDN
                        shearHead2D = New SteelShearHeadDN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, m_withEventHandling)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeHN
                        shearHead2D = New SteelShearHeadHN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, m_withEventHandling)
                End Select
            End If
        End If

        Return shearHead2D
    End Function

    ''' <summary>
    ''' Same as the cut builder above, but also passes the HDBPosition on to the chosen cut drawing.
    ''' </summary>
    Public Function createSteelShearHeadCut(ByVal viewPort As vp_Viewport,
                                            ByVal results As Contracts.Calculation.ISteelShearHeadResults,
                                            ByVal position As Project.HDBPosition) As ASteelShearHeadCut
        Dim shearHead2D As ASteelShearHeadCut = Nothing

        If Not results Is Nothing AndAlso Not results.SteelShearHead Is Nothing Then
            Dim shearHeadProfile As New SteelShearHeadProfile(results.SteelShearHead.Name, results.SteelShearHead.Type,
                                                              results.SteelShearHead.A.Value(Linear.mm),
                                                              results.SteelShearHead.E.Value(Linear.mm),
                                                              results.SteelShearHead.h.Value(Linear.mm),
                                                              results.SteelShearHead.X.Value(Linear.mm),
                                                              0)
            Dim profileDictionary As New SteelShearHeadUProfileDictionary

            If profileDictionary.ContainsKey(CInt(results.SteelShearHead.h.Value(Linear.mm))) Then
                Dim uProfile As SteelShearHeadUProfile = profileDictionary(CInt(results.SteelShearHead.h.Value(Linear.mm)))

                Select Case results.SteelShearHead.Type
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeAN
                        ' The position is passed before the event-handling flag, matching the cut
                        ' constructors that take a position.
                        shearHead2D = New SteelShearHeadAN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, position, m_withEventHandling)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeDN
                        shearHead2D = New SteelShearHeadDN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, position, m_withEventHandling)
                    Case Contracts.EnumDictionary.ESteelShearHeadType.typeHN
                        shearHead2D = New SteelShearHeadHN2DCut(viewPort, m_serviceContainer, shearHeadProfile, uProfile, position, m_withEventHandling)
                End Select
            End If
        End If

        Return shearHead2D
    End Function

#End Region

End Class

''' <summary>
''' Dimensions of one steel shear head as Linear measurements, with D1 and D2 preset rather than
''' supplied by the caller.
''' </summary>
Public Class SteelShearHeadProfile
    Private m_name As String = String.Empty
    Private m_type As Contracts.EnumDictionary.ESteelShearHeadType
    Private m_a As Linear = Nothing
    Private m_e As Linear = Nothing
    Private m_h As Linear = Nothing
    Private m_x As Linear = Nothing
    Private m_b As Linear = Nothing
    Private m_s As Linear = Nothing
    Private m_d1 As Linear = Nothing
    Private m_d2 As Linear = Nothing

    ''' <summary>
    ''' Every public constructor chains here first, so D1 is always 5 cm and D2 always 2 cm until a
    ''' caller sets them.
    ''' </summary>
    Private Sub New()
        D1 = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(5, Linear.cm)
        D2 = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(2, Linear.cm)
    End Sub

    ''' <summary>
    ''' The Double inputs are taken as millimetres and each one becomes a Linear value.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As Contracts.EnumDictionary.ESteelShearHeadType, ByVal a As Double, ByVal e As Double, ByVal h As Double, ByVal x As Double, ByVal b As Double, ByVal s As Double)
        ' Must run before the assignments below so the D1 and D2 defaults are in place.
        Me.New()

        Me.Name = name
        Me.Type = type
        Me.A = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(a, Linear.mm)
        Me.E = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(e, Linear.mm)
        Me.H = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(h, Linear.mm)
        Me.X = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(x, Linear.mm)
        Me.B = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(b, Linear.mm)
        Me.S = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(s, Linear.mm)
    End Sub

    ''' <summary>
    ''' Forwards with b as 0. The seven-argument calls in the factory also pass s as 0, so both B
    ''' and S become zero there.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As Contracts.EnumDictionary.ESteelShearHeadType, ByVal a As Double, ByVal e As Double, ByVal h As Double, ByVal x As Double, ByVal s As Double)
        Me.New(name, type, a, e, h, x, 0, s)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Only the constructors can set the name; all other dimensions and the type have public
    ''' setters.
    ''' </summary>
    Public Property Name As String
        Get
            Return m_name
        End Get
        Private Set(value As String)
            m_name = value
        End Set
    End Property

    Public Property Type As Contracts.EnumDictionary.ESteelShearHeadType
        Get
            Return m_type
        End Get
        Set(value As Contracts.EnumDictionary.ESteelShearHeadType)
            m_type = value
        End Set
    End Property

    Public Property A As Linear
        Get
            Return m_a
        End Get
        Set(value As Linear)
            m_a = value
        End Set
    End Property

    Public Property E As Linear
        Get
            Return m_e
        End Get
        Set(value As Linear)
            m_e = value
        End Set
    End Property

    Public Property H As Linear
        Get
            Return m_h
        End Get
        Set(value As Linear)
            m_h = value
        End Set
    End Property

    Public Property X As Linear
        Get
            Return m_x
        End Get
        Set(value As Linear)
            m_x = value
        End Set
    End Property

    Public Property B As Linear
        Get
            Return m_b
        End Get
        Set(value As Linear)
            m_b = value
        End Set
    End Property

    Public Property S As Linear
        Get
            Return m_s
        End Get
        Set(value As Linear)
            m_s = value
        End Set
    End Property

    ''' <summary>
    ''' Preset to 5 cm by the private constructor; D2 below is preset to 2 cm.
    ''' </summary>
    Public Property D1 As Linear
        Get
            Return m_d1
        End Get
        Set(value As Linear)
            m_d1 = value
        End Set
    End Property

    Public Property D2 As Linear
        Get
            Return m_d2
        End Get
        Set(value As Linear)
            m_d2 = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Cross-section dimensions of the U profile matched to a shear head height. The setters are
''' private, so the values are fixed once constructed.
''' </summary>
Public Class SteelShearHeadUProfile
    Private m_h As Linear = Nothing
    Private m_b As Linear = Nothing
    Private m_s As Linear = Nothing
    Private m_t As Linear = Nothing
    Private m_r1 As Linear = Nothing
    Private m_r2 As Linear = Nothing
    Private m_h1 As Linear = Nothing

    ''' <summary>
    ''' All seven inputs are read as millimetres.
    ''' </summary>
    Public Sub New(ByVal h As Double, ByVal b As Double, ByVal s As Double, ByVal t As Double, ByVal r1 As Double, ByVal r2 As Double, ByVal h1 As Double)
        Me.H = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(h, Linear.mm)
        Me.B = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(b, Linear.mm)
        Me.S = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(s, Linear.mm)
        Me.T = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(t, Linear.mm)
        Me.R1 = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(r1, Linear.mm)
        Me.R2 = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(r2, Linear.mm)
        Me.H1 = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(h1, Linear.mm)
    End Sub

#Region "Properties"

    Public Property H As Linear
        Get
            Return m_h
        End Get
        Private Set(value As Linear)
            m_h = value
        End Set
    End Property

    Public Property B As Linear
        Get
            Return m_b
        End Get
        Private Set(value As Linear)
            m_b = value
        End Set
    End Property

    Public Property S As Linear
        Get
            Return m_s
        End Get
        Private Set(value As Linear)
            m_s = value
        End Set
    End Property

    Public Property T As Linear
        Get
            Return m_t
        End Get
        Private Set(value As Linear)
            m_t = value
        End Set
    End Property

    Public Property R1 As Linear
        Get
            Return m_r1
        End Get
        Private Set(value As Linear)
            m_r1 = value
        End Set
    End Property

    Public Property R2 As Linear
        Get
            Return m_r2
        End Get
        Private Set(value As Linear)
            m_r2 = value
        End Set
    End Property

    Public Property H1 As Linear
        Get
            Return m_h1
        End Get
        Private Set(value As Linear)
            m_h1 = value
        End Set
    End Property

    ''' <summary>
    ''' Derived from H, B and S each time it is read; nothing is cached.
    ''' </summary>
    Public ReadOnly Property B1 As Linear
        Get
            Dim value As Linear

            ' With the 300 entry, B1 = 100 / 2 = 50 mm. With the 320 entry, the else branch gives
            ' (100 − 14) / 2 = 43 mm. The boundary 300 itself uses the first branch.
            If H.Value(Linear.mm) <= 300 Then
                value = B / 2
            Else
                value = (B - S) / 2
            End If

            Return value
        End Get
    End Property

    ''' <summary>
    ''' Takes only the values 8 or 5, switching at the same 300 mm height threshold as B1.
    ''' </summary>
    Public ReadOnly Property Alfa As Double
        Get
            Dim value As Double

            If H.Value(Linear.mm) <= 300 Then
                value = 8
            Else
                value = 5
            End If

            Return value
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Lookup table of U profiles keyed by their height in whole millimetres, built completely in the
''' constructor.
''' </summary>
Public Class SteelShearHeadUProfileDictionary
    Inherits Dictionary(Of Integer, SteelShearHeadUProfile)

    ''' <summary>
    ''' Fills the table with 15 fixed entries. Each key equals the profile's first constructor
    ''' argument, which is its H, so a lookup by rounded head height returns the profile of that
    ''' height.
    ''' </summary>
    Public Sub New()
        MyBase.New

        ' Arguments follow the constructor order h, b, s, t, r1, r2 and h1, all in millimetres.
        ' Dictionary.Add throws on a repeated key, so each height may appear only once.
        Me.Add(100, New SteelShearHeadUProfile(100, 50, 6, 8.5, 8.5, 4.5, 64))
        Me.Add(120, New SteelShearHeadUProfile(120, 55, 7, 9, 9, 4.5, 82))
        Me.Add(140, New SteelShearHeadUProfile(140, 60, 7, 10, 10, 5, 97))
        Me.Add(160, New SteelShearHeadUProfile(160, 65, 7.5, 10.5, 10.5, 5.5, 116))
        Me.Add(180, New SteelShearHeadUProfile(180, 70, 8, 11, 11, 5.5, 133))
        Me.Add(200, New SteelShearHeadUProfile(200, 75, 8.5, 11.5, 11.5, 6, 151))
        Me.Add(220, New SteelShearHeadUProfile(220, 80, 9, 12.5, 12.5, 6.5, 166))
        Me.Add(240, New SteelShearHeadUProfile(240, 85, 9.5, 13, 13, 6.5, 185))
        Me.Add(260, New SteelShearHeadUProfile(260, 90, 10, 14, 14, 7, 201))
        Me.Add(280, New SteelShearHeadUProfile(280, 95, 10, 15, 15, 7.5, 216))
        Me.Add(300, New SteelShearHeadUProfile(300, 100, 10, 16, 16, 8, 232))
        Me.Add(320, New SteelShearHeadUProfile(320, 100, 14, 17.5, 17.5, 8.75, 247))
        Me.Add(350, New SteelShearHeadUProfile(350, 100, 14, 16, 16, 8, 283))
        Me.Add(380, New SteelShearHeadUProfile(380, 102, 13.5, 16, 16, 8, 313))
        Me.Add(400, New SteelShearHeadUProfile(400, 110, 14, 18, 18, 9, 325))
    End Sub

End Class
