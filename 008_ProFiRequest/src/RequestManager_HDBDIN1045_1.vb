' Extends the base request manager for the DIN 1045-1 design code. It handles two IDs itself and
' accepts a group of IDs with no change. Every other ID goes to the base dispatcher, which throws
' for IDs neither class knows. Choosing the HDB shear rail sets the same code string both on the
' design-code service and on Position.Common.DesignCode.
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project

Public Class RequestManager_HDBDIN1045_1
    Inherits RequestManagerBase

    Public Sub New(pos As HDBPosition, applicationService As IApplicationService)
        MyBase.New(pos, applicationService)
    End Sub

    ''' <summary>
    ''' The IDs here take precedence over the base class. DynamicStructuralReinforcement,
    ''' BondProofLatticeGriderDistanceToSmall, BondProofLatticeGriderVEdGreaterVRdmax and
    ''' BondProofFailed also appear in the base list, and are accepted with no change in both.
    ''' </summary>
    Public Overrides Sub RequestHandling(ByVal request As Contracts.IRequest)
        Select Case request.ID
            Case "VEdGreaterVRdmaxUseHDBShearrail"
                VEdGreaterVRdmaxUseHDBShearrail(TryCast(request, IParameterRequest(Of YesNoRequest)))
            Case "CalculationOptionsDIN1045_1"
                CalculationOptionsDIN1045_1(TryCast(request, IOptionsRequest))
            Case "DynamicStructuralReinforcement", "MinimumThicknessDIN1045_1", "BondProofLatticeGriderDistanceToSmall", "BondProofLatticeGriderVEdGreaterVRdmax", "BondProofFailed"
                ' Do nothing here and always request confirmation
            Case Else
                MyBase.RequestHandling(request)
        End Select
    End Sub

    Private Sub VEdGreaterVRdmaxUseHDBShearrail(ByVal request As IParameterRequest(Of YesNoRequest))
        If request.Answer = YesNoRequest.Yes Then
            ' The service and the position both receive the same string, so the two must be
            ' changed together to stay in step.
            Dim dscService As SellaVia.Common.IDesignCodeService = ApplicationService.GetService(Of Contracts.IDesignCodeService)
            dscService.SetCodeAsString("HDB + DIN 1045-1")
            Position.Common.DesignCode = "HDB + DIN 1045-1"
        End If
    End Sub

    ''' <summary>
    ''' A missing request or answer returns silently. Otherwise the answer ID selects the branch: a
    ''' ratio update, a code switch, acceptance with no change, or NotSupportedException for
    ''' anything else.
    ''' </summary>
    Private Sub CalculationOptionsDIN1045_1(ByVal request As IOptionsRequest)
        If request Is Nothing Then Return

        If request.Answer Is Nothing Then Return

        ' Contains is case-sensitive and is checked first, so any answer ID containing "roh" takes
        ' the ratio branch, even before the exact "HDBShearrail" match.
        If request.Answer.ID.Contains("roh") Then
            Dim erfRoh As Double = request.Answer.Params("erf_roh")

            ' Einstellung, damit im Slab auch ohne Spannweitenangabe die Bemessung ohne weitere Fragen des Programms durchlaufen kann. (Aufruf der RequestManager-Routine entfällt, diese wird immer noch gebraucht für die Ermittlung der Options
            Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

            Dim rhoData As rhoSimple = TryCast(Position.Geometry.Slab.RhoProvider, rhoSimple)
            rhoData.Rho = erfRoh
            rhoData.RhoY = erfRoh

        ElseIf request.Answer.ID = "HDBShearrail" Then
            ' Set design code to HDB + DIN 1045-1
            Dim dscService As SellaVia.Common.IDesignCodeService = ApplicationService.GetService(Of Contracts.IDesignCodeService)
            dscService.SetCodeAsString("HDB + DIN 1045-1")
            Position.Common.DesignCode = "HDB + DIN 1045-1"

        ElseIf request.Answer.ID = "ShearReinforcement" Or request.Answer.ID = "Cancel" Then
            ' Do nothing here and always request confirmation
        Else
            Throw New NotSupportedException(String.Format("Request ""{0}"" is unknown.", request.Answer.ID))
        End If
    End Sub

End Class
