' Applies a user's answer to a design request back onto the shared HDBPosition. RequestHandling
' dispatches on request.ID to a private handler. Yes/no handlers change the position only on Yes,
' option handlers branch on the chosen option's ID, and a listed group of IDs is accepted with no
' change at all. Any other ID throws, so every ID the calculation can raise must be listed here or
' in a subclass. The ratio handlers follow one pattern: switch ReinforcementInputOptionIndex to
' Ratio, then write one value into both Rho and RhoY of the slab's RhoProvider.
Imports SellaVia
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project

Public Class RequestManagerBase

    ''' <summary>
    ''' The position every handler writes into; shared with derived managers through Protected
    ''' access.
    ''' </summary>
    Protected Position As HDBPosition
    ''' <summary>
    ''' Held for derived managers, which resolve services through it.
    ''' </summary>
    Protected ApplicationService As IApplicationService

    Public Sub New(pos As HDBPosition, applicationService As IApplicationService)
        Position = pos
        Me.ApplicationService = applicationService
    End Sub

    ''' <summary>
    ''' Overridable so a derived manager can handle its own IDs first and pass the rest here through
    ''' MyBase. The first matching Case wins.
    ''' </summary>
    Overridable Sub RequestHandling(ByVal request As IRequest)  'Die hierhin verschobenen Requests  mussen auch im DIN 1045-1 Requestmanager stehen

        Select Case request.ID
            Case "DmCorrespondingDiameter"
                DmCorrespondingDiameter(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "RohGreaterEqualMinRoh"
                RohGreaterEqualMinRoh(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "VEdGreaterVRdmaxIncreaseRoh"
                VEdGreaterVRdmaxIncreaseRoh(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "LengthHDB2er3erGreaterN_x_dm"
                LengthHDB2er3erGreaterN_x_dm(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "ContinuousPerimeterIsNotPossible"
                ' This ID and the next one reach the same handler, since both answers lead to the
                ' same change: the inner perimeter option and the load increase factor.
                ContinuousPerimeterIsNotPossible_AND_Possible(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "ContinuousPerimeterIsPossible"  'Neu 22.11.2019
                ContinuousPerimeterIsNotPossible_AND_Possible(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "BondProofLatticeGriderDistanceToSmallSwitchToFDBII"
                BondProofLatticeGriderDistanceToSmallSwitchToFDBII(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "PointLoadSlabWidthNotEqualBPlusDm"
                PointLoadSlabWidthNotEqualBPlusDm(TryCast(request, IParameterRequest(Of YesNoRequest)))

            ' Each pair differs only in its MinRoh or VEdGreaterVRdmax suffix. The handler looks
            ' only at the chosen option's ID, so both variants are treated alike.
            Case "RhoXYOptionsRequestMinRoh", "RhoXYOptionsRequestVEdGreaterVRdmax"
                RhoXYOptionsRequest(TryCast(request, IOptionsRequest))
            Case "RhoAsxAsyOptionsRequestMinRoh", "RhoAsxAsyOptionsRequestVEdGreaterVRdmax"
                RhoAsxAsyOptionsRequest(TryCast(request, IOptionsRequest))
            Case "RhoNxNyOptionsRequestMinRoh", "RhoNxNyOptionsRequestVEdGreaterVRdmax"
                RhoNxNyOptionsRequest(TryCast(request, IOptionsRequest))
            Case "RhoDxDyOptionsRequestMinRoh", "RhoDxDyOptionsRequestVEdGreaterVRdmax"
                RhoDxDyOptionsRequest(TryCast(request, IOptionsRequest))

            Case "LatticeGirdersForBondProofTooHigh"
                ' An OK-only request: the handler does not inspect the answer and always applies
                ' the height limits.
                LatticeGirdersForBondProofTooHigh(TryCast(request, IParameterRequest(Of OkRequest)))

            ' Do nothing here and always request confirmation
            Case "VEdGreaterVRdmaxError", "MoreCombinations", "AnchorHeightsCouldNotBeFabricated", "AnchorHeightTooSmallSpecialConstruction",
                 "AnchorDistanceInnerPerimeterTooLarge", "AnchorDistanceOuterPerimeterTooLarge", "lsGreaterMaxls", "RohGreaterMaxRoh",
                 "MaximumAllowableLocalConcretePressure", "OpeningAndSigma0", "BondProofLatticeGriderDistanceToSmall", "BondProofLatticeGriderVEdGreaterVRdmax",
                 "BondProofFailed", "LsAcritGreaterASingleFoundation", "Sigma0LessThenVEd_Div_AFund", "Sigma0MoreThenVEd_Div_AFund140", "NotIsVEd_AA_OK",
                 "DynamicStructuralReinforcement", "MinimumSlabThicknessError", "MinimumHeightFDBundershot"

            ' Unknown IDs fail loudly instead of being ignored, so a new request type needs a Case
            ' here or in a subclass.
            Case Else
                Throw New NotImplementedException($"{request.ID} is not implemented!")

        End Select

    End Sub

    ''' <summary>
    ''' min_roh_M is read before the answer is checked, so the parameter is read even when the
    ''' answer is No. On Yes, a min_roh_M of 0.5 leaves Rho = 0.5 and RhoY = 0.5.
    ''' </summary>
    Private Sub RohGreaterEqualMinRoh(ByVal request As IParameterRequest(Of YesNoRequest))

        Dim minRoh As Double
        minRoh = request.Params("min_roh_M")

        If request.Answer = YesNoRequest.Yes Then
            ' Einstellung, damit im Slab auch ohne Spannweitenangabe die Bemessung ohne weitere Fragen des Programms durchlaufen kann. (Aufruf der RequestManager-Routine entfällt, diese wird immer noch gebraucht für die Ermittlung der Options
            Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

            ' The index is set to Ratio before the provider is cast to rhoSimple, which keeps the
            ' input mode in line with the values written.
            Dim rhoData As rhoSimple = TryCast(Position.Geometry.Slab.RhoProvider, rhoSimple)
            rhoData.Rho = minRoh
            rhoData.RhoY = minRoh
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as RohGreaterEqualMinRoh, but with the value from erf_roh. For example, erf_roh
    ''' = 1.2 sets both Rho and RhoY to 1.2.
    ''' </summary>
    Private Sub VEdGreaterVRdmaxIncreaseRoh(ByVal request As IParameterRequest(Of YesNoRequest))

        Dim erfRoh As Double
        erfRoh = request.Params("erf_roh")

        If request.Answer = YesNoRequest.Yes Then
            ' Einstellung, damit im Slab auch ohne Spannweitenangabe die Bemessung ohne weitere Fragen des Programms durchlaufen kann. (Aufruf der RequestManager-Routine entfällt, diese wird immer noch gebraucht für die Ermittlung der Options
            Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

            Dim rhoData As rhoSimple = TryCast(Position.Geometry.Slab.RhoProvider, rhoSimple)
            rhoData.Rho = erfRoh
            rhoData.RhoY = erfRoh
        End If

    End Sub

    ''' <summary>
    ''' On Yes the arrangement is forced to Regelanordn. On No the current arrangement stays as it
    ''' is.
    ''' </summary>
    Private Sub LengthHDB2er3erGreaterN_x_dm(ByVal request As IParameterRequest(Of YesNoRequest))

        If request.Answer = YesNoRequest.Yes Then
            Position.Arrangement.Art = EnumDictionary.HDBArt.Regelanordn
        End If


    End Sub

    ''' <summary>
    ''' On Yes, the inner perimeter option is switched to InputLoadIncreaseFactor, and the same
    ''' factor is written to the static and the dynamic load. For example, LoadIncreaseFactor = 15
    ''' gives LoadIncreasePercent = 15 and dynLoadIncreasePercent = 15.
    ''' </summary>
    Private Sub ContinuousPerimeterIsNotPossible_AND_Possible(ByVal request As IParameterRequest(Of YesNoRequest))

        Dim loadIncreaseFactor As Double
        loadIncreaseFactor = request.Params("LoadIncreaseFactor")

        If request.Answer = YesNoRequest.Yes Then
            Dim caobj As IPerimeterOption = Position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)
            ' The option is written only when it differs from the target value; otherwise it is
            ' left untouched.
            If caobj.InnerOptions <> EC2CalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor Then
                caobj.InnerOptions = EC2CalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
            End If
            Position.Loads.StaticLoad.LoadIncreasePercent = loadIncreaseFactor
            Position.Loads.DynamicLoad.dynLoadIncreasePercent = loadIncreaseFactor
        End If

    End Sub

    ''' <summary>
    ''' On Yes, the ArrangeFdbIIConstructively flag on Pririra is set. No never clears it.
    ''' </summary>
    Private Sub BondProofLatticeGriderDistanceToSmallSwitchToFDBII(ByVal request As IParameterRequest(Of YesNoRequest))

        If request.Answer = YesNoRequest.Yes Then
            Position.Pririra.ArrangeFdbIIConstructively = True
        End If

    End Sub

    ''' <summary>
    ''' The parameter beff+dm is written in millimetres into Beff of GeometryS.Slab.
    ''' </summary>
    Private Sub PointLoadSlabWidthNotEqualBPlusDm(ByVal request As IParameterRequest(Of YesNoRequest))

        If request.Answer = YesNoRequest.Yes Then
            Position.GeometryS.Slab.Beff.Value(Measurement.Linear.mm) = request.Params("beff+dm")
        End If

    End Sub

    ''' <summary>
    ''' Overridable so a derived manager can replace it. On Yes, the approximate value is written in
    ''' millimetres into dm.
    ''' </summary>
    Protected Overridable Sub DmCorrespondingDiameter(ByVal request As IParameterRequest(Of YesNoRequest))

        If request.Answer = YesNoRequest.Yes Then
            Position.Geometry.Slab.dm.Value(Measurement.Linear.mm) = request.Params("approximate")
        End If

    End Sub

    ''' <summary>
    ''' Shared by all four option handlers when RhoXYOption is chosen. There is no Yes check,
    ''' because choosing the option is itself the answer. The key here is min_rho_M, not min_roh_M
    ''' as in RohGreaterEqualMinRoh.
    ''' </summary>
    Protected Overridable Sub SetRhoXY(ByVal requestOption As IRequestOption)

        Dim minRho As Double

        minRho = requestOption.Params("min_rho_M")

        ' Einstellung, damit im Slab auch ohne Spannweitenangabe die Bemessung ohne weitere Fragen des Programms durchlaufen kann. (Aufruf der RequestManager-Routine entfällt, diese wird immer noch gebraucht für die Ermittlung der Options
        Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

        Dim rhoData As rhoSimple = TryCast(Position.Geometry.Slab.RhoProvider, rhoSimple)
        rhoData.Rho = minRho
        rhoData.RhoY = minRho

    End Sub

    ''' <summary>
    ''' Only RhoXYOption acts; any other chosen option ID leaves the position unchanged.
    ''' </summary>
    Private Sub RhoXYOptionsRequest(ByVal request As IOptionsRequest)

        If request.Answer.ID = "RhoXYOption" Then
            SetRhoXY(request.Answer)
        End If

    End Sub

    ''' <summary>
    ''' Unlike SetRhoXY, the area branch does not change ReinforcementInputOptionIndex. It writes
    ''' straight into RhoProvider cast as reinfArea, in square millimetres.
    ''' </summary>
    Private Sub RhoAsxAsyOptionsRequest(ByVal request As IOptionsRequest)

        Select Case request.Answer.ID

            Case "RhoXYOption"
                SetRhoXY(request.Answer)

            Case "RhoAsxAsyOption"
                Dim asx As Double = request.Answer.Params("asx")
                Dim asy As Double = request.Answer.Params("asy")

                Dim rhoXData As reinfArea = TryCast(Position.Geometry.Slab.RhoProvider, reinfArea)
                rhoXData.AsX(Measurement.Surface.mm2) = asx
                rhoXData.AsY(Measurement.Surface.mm2) = asy

        End Select

    End Sub

    ''' <summary>
    ''' Option IDs other than the three listed cause no change.
    ''' </summary>
    Private Sub RhoNxNyOptionsRequest(ByVal request As IOptionsRequest)

        Select Case request.Answer.ID

            Case "RhoXYOption"
                SetRhoXY(request.Answer)

            Case "RhoNxNyOption"
                Dim Nx As Double = request.Answer.Params("nx")
                Dim Ny As Double = request.Answer.Params("ny")

                Dim rhoNxNyData As BarCountAndDiameter = TryCast(Position.Geometry.Slab.RhoProvider, BarCountAndDiameter)
                ' CInt rounds to the nearest integer, and halves go to the even neighbour: nx =
                ' 2.5 gives 2 bars, and nx = 3.5 gives 4.
                rhoNxNyData.BarCountX = CInt(Nx)
                rhoNxNyData.BarcountY = CInt(Ny)

            ' Diameters go into the same BarCountAndDiameter provider as the counts, in
            ' millimetres, and are not rounded.
            Case "RhoDsxDsyOption"
                Dim dx As Double = request.Answer.Params("dsx")
                Dim dy As Double = request.Answer.Params("dsy")

                Dim rhoNxNyData As BarCountAndDiameter = TryCast(Position.Geometry.Slab.RhoProvider, BarCountAndDiameter)
                rhoNxNyData.DiameterX(Measurement.Linear.mm) = dx
                rhoNxNyData.DiameterY(Measurement.Linear.mm) = dy

        End Select

    End Sub

    ''' <summary>
    ''' Spacings sx and sy, or diameters dsx and dsy, are written in millimetres into a
    ''' BarDistanceAndDiameter provider.
    ''' </summary>
    Private Sub RhoDxDyOptionsRequest(ByVal request As IOptionsRequest)

        Select Case request.Answer.ID

            Case "RhoXYOption"
                SetRhoXY(request.Answer)

            Case "RhoDxDyOption"
                Dim sx As Double = request.Answer.Params("sx")
                Dim sy As Double = request.Answer.Params("sy")

                Dim rhoNxNyData As BarDistanceAndDiameter = TryCast(Position.Geometry.Slab.RhoProvider, BarDistanceAndDiameter)
                rhoNxNyData.BarDistanceX(Measurement.Linear.mm) = sx
                rhoNxNyData.BarDistanceY(Measurement.Linear.mm) = sy

            Case "RhoDsxDsyOption"
                Dim dx As Double = request.Answer.Params("dsx")
                Dim dy As Double = request.Answer.Params("dsy")

                Dim rhoNxNyData As BarDistanceAndDiameter = TryCast(Position.Geometry.Slab.RhoProvider, BarDistanceAndDiameter)
                rhoNxNyData.DiameterX(Measurement.Linear.mm) = dx
                rhoNxNyData.DiameterY(Measurement.Linear.mm) = dy

        End Select

    End Sub

    ''' <summary>
    ''' Each height is clamped to its own maximum, independently of the other. For example,
    ''' assembling 200 with a maximum of 180 becomes 180, while additional 150 with a maximum of 180
    ''' is left unchanged.
    ''' </summary>
    Private Sub LatticeGirdersForBondProofTooHigh(ByVal request As IParameterRequest(Of OkRequest))

        Dim AssemblingLatticeGirderHeight As Double = request.Params("AssemblingLatticeGirderHeight")
        Dim AdditionalLatticeGirderHeight As Double = request.Params("AdditionalLatticeGirderHeight")
        Dim AssemblingLatticeGirderMaxHeight As Double = request.Params("AssemblingLatticeGirderMaxHeight")
        Dim AdditionalLatticeGirderMaxHeight As Double = request.Params("AdditionalLatticeGirderMaxHeight")

        If AssemblingLatticeGirderHeight > AssemblingLatticeGirderMaxHeight Then
            Position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.Value(Measurement.Linear.mm) = AssemblingLatticeGirderMaxHeight
        End If
        If AdditionalLatticeGirderHeight > AdditionalLatticeGirderMaxHeight Then
            Position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.Value(Measurement.Linear.mm) = AdditionalLatticeGirderMaxHeight
        End If

    End Sub

End Class
