' Calculation requests reach a handler chosen by design code. RequestService subscribes once to
' the calculation service's Requesting event, re-raises each request to its own listeners and then
' passes it to a RequestManager built for the position's design code. The SIA 262 managers act on
' the yes/no answer to a request. Depending on the request, they switch the slab to ratio
' reinforcement input and raise the ratios to floors sent with the request, write suggested
' effective depths, or change the arrangement type and design code. The shared state is the
' HDBPosition that the managers edit in place. OnApplicationServiceLoadFinished must run before
' model change notifications arrive, because building a manager needs the application service.
Imports System.ComponentModel
Imports IController = SellaVia.Common.IController
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports System.Runtime.Serialization.Formatters.Binary
Imports SellaVia.Measurement


''' <summary>
''' Handles the requests specific to SIA 262 and passes every other request ID to the base class.
''' </summary>
Public Class RequestManager_SIA262
    Inherits ProFi.Request.RequestManagerBase
    Public Sub New(ByVal pos As ProFi.Project.HDBPosition, ByVal applicationService As ProFi.Contracts.IApplicationService)
        MyBase.New(pos, applicationService)
    End Sub

    ''' <summary>
    ''' TryCast yields Nothing when the request is not a yes/no parameter request.
    ''' "SelectionOfAnEuropilzIsNotPossible" is consumed here, so the base class never sees it.
    ''' </summary>
    Public Overrides Sub RequestHandling(ByVal request As ProFi.Contracts.IRequest)
        Select Case request.ID
            Case "DmCorrespondingDiameter"
                DmCorrespondingDiameter(TryCast(request, IParameterRequest(Of ProFi.Contracts.YesNoRequest)))
            Case "RohGreaterEqualMinRoh"
                RohGreaterEqualMinRoh(TryCast(request, IParameterRequest(Of ProFi.Contracts.YesNoRequest)))
            Case "VEdGreaterVRdmaxIncreaseRoh"
                VEdGreaterVRdmaxIncreaseRoh(TryCast(request, IParameterRequest(Of ProFi.Contracts.YesNoRequest)))
            Case "VEdGreaterVRdmaxUseHDBShearrail"
                VEdGreaterVRdmaxUseHDBShearrail(TryCast(request, IParameterRequest(Of ProFi.Contracts.YesNoRequest)))
            Case "RissShearRail"
                RissShearRail(TryCast(request, IParameterRequest(Of ProFi.Contracts.YesNoRequest)))
            Case "SelectionOfAnEuropilzIsNotPossible"
                '-- nothing to do
            Case Else
                MyBase.RequestHandling(request)
        End Select
    End Sub

    ''' <summary>
    ''' A No answer changes nothing. On Yes, the slab is switched to ratio input and each ratio is
    ''' raised to at least its floor from the request. Example: Rho 0.4 with min_roh_Mx 0.5 becomes
    ''' 0.5, while RhoY 0.6 with min_roh_My 0.5 stays 0.6.
    ''' </summary>
    Private Sub RohGreaterEqualMinRoh(ByVal request As IParameterRequest(Of ProFi.Contracts.YesNoRequest))
        ' Both floors are read before the answer is checked, so they are read for a No answer too.
        Dim min_roh_Mx As Double = request.Params("min_roh_Mx")
        Dim min_roh_My As Double = request.Params("min_roh_My")

        Select Case request.Answer
            Case ProFi.Contracts.YesNoRequest.No
            Case ProFi.Contracts.YesNoRequest.Yes
                ' A value of -1 means no ratio was captured from the previous input mode.
                Dim rohx_tmp As Double = -1
                Dim rohy_tmp As Double = -1

                ' When the slab is not yet in ratio mode, the ratios derived by the current
                ' provider are captured first. Switching mode then keeps the reinforcement the
                ' user had, rather than whatever the ratio provider held before.
                If Me.Position.Geometry.Slab.ReinforcementInputOptionIndex <> EInputOptionsReinforcement.Ratio Then
                    rohx_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohX
                    rohy_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohY
                End If

                ' The code relies on the provider in ratio mode being a rhoSimple, which it edits
                ' directly.
                Me.Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
                Dim rho = TryCast(Me.Position.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple)
                ' The captured ratios are carried over only when both are positive; otherwise the
                ' ratio provider keeps its own values. And evaluates both sides here.
                If rohx_tmp > 0 And rohy_tmp > 0 Then
                    rho.Rho = rohx_tmp
                    rho.RhoY = rohy_tmp
                End If

                'Set Rho minimual value (Check2)
                If rho.Rho < min_roh_Mx Then rho.Rho = min_roh_Mx
                ' The floors only ever raise a ratio and never lower one above its floor.
                If rho.RhoY < min_roh_My Then rho.RhoY = min_roh_My

        End Select
    End Sub

    ''' <summary>
    ''' Works the same way as RohGreaterEqualMinRoh, but the floors are the ratios erf_roh_x and
    ''' erf_roh_y sent with the request. Example: a captured Rho of 0.8 with erf_roh_x 1.1 ends as
    ''' 1.1.
    ''' </summary>
    Private Sub VEdGreaterVRdmaxIncreaseRoh(ByVal request As IParameterRequest(Of ProFi.Contracts.YesNoRequest))
        Dim erf_roh_x As Double = request.Params("erf_roh_x")
        Dim erf_roh_y As Double = request.Params("erf_roh_y")

        Select Case request.Answer
            Case ProFi.Contracts.YesNoRequest.No
            Case ProFi.Contracts.YesNoRequest.Yes
                Dim rohx_tmp As Double = -1
                Dim rohy_tmp As Double = -1

                If Me.Position.Geometry.Slab.ReinforcementInputOptionIndex <> EInputOptionsReinforcement.Ratio Then
                    rohx_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohX
                    rohy_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohY
                End If

                Me.Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
                Dim rho = TryCast(Me.Position.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple)
                If rohx_tmp > 0 And rohy_tmp > 0 Then
                    rho.Rho = rohx_tmp
                    rho.RhoY = rohy_tmp
                End If

                If rho.Rho < erf_roh_x Then rho.Rho = erf_roh_x
                If rho.RhoY < erf_roh_y Then rho.RhoY = erf_roh_y
        End Select
    End Sub

    ''' <summary>
    ''' On Yes, the design code is set both in the design code service and on the position, so the
    ''' two agree. The string matches the SetRequestManager case that builds RequestManager_SIA262.
    ''' </summary>
    Private Sub VEdGreaterVRdmaxUseHDBShearrail(ByVal request As IParameterRequest(Of ProFi.Contracts.YesNoRequest))
        Select Case request.Answer
            Case YesNoRequest.No
                'nothing yet
            Case YesNoRequest.Yes

                Dim designcode = Me.ApplicationService.GetService(Of ProFi.Contracts.IDesignCodeService)()
                designcode.SetCodeAsString("SIA 262 03")
                Me.Position.Common.DesignCode = "SIA 262 03"
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Same as VEdGreaterVRdmaxUseHDBShearrail, except that the arrangement type is also changed
    ''' before the design code is switched.
    ''' </summary>
    Private Sub RissShearRail(ByVal request As IParameterRequest(Of ProFi.Contracts.YesNoRequest))
        Select Case request.Answer
            Case YesNoRequest.No
                'nothing yet
            Case YesNoRequest.Yes
                Me.Position.Arrangement.Art = EnumDictionary.HDBArt.FrictionFreeHDB_v_Less_VRdc
                Dim designcode = Me.ApplicationService.GetService(Of ProFi.Contracts.IDesignCodeService)()
                designcode.SetCodeAsString("SIA 262 03")
                Me.Position.Common.DesignCode = "SIA 262 03"
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Yes keeps the current depths. On No, the suggested values are written in millimetres into dm
    ''' and DmY. Each is written only if its key was sent, so one request can update a single
    ''' direction.
    ''' </summary>
    Protected Overrides Sub DmCorrespondingDiameter(ByVal request As IParameterRequest(Of ProFi.Contracts.YesNoRequest))
        Dim result = request.Answer
        Select Case result
            Case YesNoRequest.Yes
            Case YesNoRequest.No
                If request.Params.ContainsKey("approximateX") Then
                    Me.Position.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.mm) = request.Params("approximateX")
                End If

                If request.Params.ContainsKey("approximateY") Then
                    Me.Position.Geometry.Slab.DmY.Value(SellaVia.Measurement.Linear.mm) = request.Params("approximateY")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same carry-over and floor steps as the Yes branch of RohGreaterEqualMinRoh, but is
    ''' driven by a request option instead of an answer. Note that the keys here are spelled
    ''' min_rho_, while that method reads min_roh_.
    ''' </summary>
    Protected Overrides Sub SetRhoXY(requestOption As IRequestOption)
        Dim min_rho_Mx As Double = requestOption.Params("min_rho_Mx")
        Dim min_rho_My As Double = requestOption.Params("min_rho_My")

        Dim rohx_tmp As Double = -1
        Dim rohy_tmp As Double = -1

        If Me.Position.Geometry.Slab.ReinforcementInputOptionIndex <> EInputOptionsReinforcement.Ratio Then
            rohx_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohX
            rohy_tmp = Me.Position.Geometry.Slab.RhoProvider.GetRohY
        End If

        Me.Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        Dim rho = TryCast(Me.Position.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple)

        If rohx_tmp > 0 And rohy_tmp > 0 Then
            rho.Rho = rohx_tmp
            rho.RhoY = rohy_tmp
        End If

        'Set Rho minimual value
        If rho.Rho < min_rho_Mx Then rho.Rho = min_rho_Mx
        If rho.RhoY < min_rho_My Then rho.RhoY = min_rho_My
    End Sub

End Class

''' <summary>
''' Accepts two collapse-safety requests without acting on them; every other request gets the SIA
''' 262 handling.
''' </summary>
Public Class RequestManager_SIA2622013
    Inherits RequestManager_SIA262

    Public Sub New(pos As HDBPosition, applicationService As IApplicationService)
        MyBase.New(pos, applicationService)
    End Sub

    Public Overrides Sub RequestHandling(request As IRequest)
        Select Case request.ID
            Case "SecuringAgainstTotalCollapse_kbetaIsNull"
                '-- nothing to do
            Case "SecuringAgainstTotalCollapse_VdresGreaterMaxVRdres"
                '-- nothing to do
            Case Else
                MyBase.RequestHandling(request)
        End Select
    End Sub

End Class

''' <summary>
''' Acts as a view on the controller's model and keeps the manager in step with the position's
''' design code.
''' </summary>
Public Class RequestService
    Implements ProFi.Contracts.IRequestService
    Implements SellaVia.Common.IView
    ''' <summary>
    ''' Raised from calculation_Requesting before the manager acts, so subscribers see each request
    ''' first.
    ''' </summary>
    Public Shadows Event Requesting(sender As Object, e As RequestEventArgs) Implements ProFi.Contracts.IRequesting.Requesting
    Private RequestManager As RequestManagerBase

    Private m_viewController As ProFi.Contracts.IViewController

    Private position As HDBPosition
    ''' <summary>
    ''' Ensures the calculation handler is attached only once, even though SetRequestManager runs on
    ''' every model or design code change.
    ''' </summary>
    Private isSetCalculationAddHandler As Boolean = False
    Private m_applicationService As ProFi.Contracts.IApplicationService

    Private disposedValue As Boolean = False ' To detect redundant calls

    ''' <summary>
    ''' effizient name
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Name As String Implements ProFi.Contracts.IRequestService.Name
        Get
            Return Me.GetType.Name
        End Get
    End Property

    ''' <summary>
    ''' The setter detaches from the old controller and attaches to the new one, so model changes
    ''' arrive only from the current controller. Setting Nothing just detaches.
    ''' </summary>
    Private Property ViewController As ProFi.Contracts.IViewController
        <DebuggerStepThrough>
        Get
            Return m_viewController
        End Get
        Set(value As ProFi.Contracts.IViewController)
            If Me.ViewController IsNot Nothing Then
                Me.ViewController.Detach(Me)
            End If
            m_viewController = value
            If Me.ViewController IsNot Nothing Then
                Me.ViewController.Attach(Me)
            End If
        End Set
    End Property

#Region "Dispose"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Managed cleanup only clears the controller, which detaches this service from it.
        If Not Me.disposedValue Then
            If disposing Then
                Me.ViewController = Nothing
            End If

        End If
        ' The flag is set even on repeated calls, so a second Dispose does nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    Public Sub OnApplicationServiceLoadFinished(sender As ProFi.Contracts.IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished

        ' Attaching to the controller is what subscribes this service to ModelPropertyChanged.
        Me.ViewController = sender.GetService(Of ProFi.Contracts.IViewController)()

        m_applicationService = sender

    End Sub

    ''' <summary>
    ''' "IModel" takes the new position from the controller and rebuilds the manager. A design code
    ''' change rebuilds the manager for the new code. All other property names are ignored.
    ''' </summary>
    Public Sub ModelPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements SellaVia.Common.IView.ModelPropertyChanged
        Select Case e.PropertyName
            Case "IModel"
                Me.position = DirectCast(m_viewController.Model, HDBPosition)
                SetRequestManager()
            Case "Common.DesignCode"
                SetRequestManager()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Chooses the manager from the exact design code string. Example: "SIA 262:2013" gives
    ''' RequestManager_SIA2622013 and "DIN 1045-1" gives the DIN manager. A code not listed leaves
    ''' the previous manager in place, or Nothing if none was built yet.
    ''' </summary>
    Private Sub SetRequestManager()
        If Not isSetCalculationAddHandler Then
            Dim calculationService = m_applicationService.GetService(Of ProFi.Contracts.ICalculationService)()
            ' If no calculation service is found, the flag is still set, so subscribing is never
            ' tried again.
            If calculationService IsNot Nothing Then AddHandler calculationService.Requesting, AddressOf calculation_Requesting

            isSetCalculationAddHandler = True
        End If

        ' Many codes have no handling of their own and share the base manager.
        Select Case Me.position.Common.DesignCode
            Case "HDB + DIN 1045-1", "DIN 1045-1"
                RequestManager = New ProFi.Request.RequestManager_HDBDIN1045_1(Me.position, m_applicationService)
            Case "SWE"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "BEL"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "PL"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "CZ"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "HUN"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "BS"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "EC2FRA", "EC2D", "EC2ITA", "EC2A", "EC2SWE"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "ETA", "ETAD", "ETANOR", "ETAA", "ETASWE"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "ÖNorm97"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "SIA 162"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
            Case "SIA 262 03", "SIA 262"
                RequestManager = New ProFi.Request.RequestManager_SIA262(Me.position, m_applicationService)
            Case "SIA 262:2013 03", "SIA 262:2013"
                RequestManager = New ProFi.Request.RequestManager_SIA2622013(Me.position, m_applicationService)
            Case "ESP"
                RequestManager = New ProFi.Request.RequestManagerBase(Me.position, m_applicationService)
        End Select

    End Sub

    ''' <summary>
    ''' The event is re-raised first and the manager handles the request afterwards. If no manager
    ''' has been built yet, only the event fires.
    ''' </summary>
    Private Sub calculation_Requesting(sender As Object, e As RequestEventArgs)
        RaiseEvent Requesting(sender, e)

        If RequestManager IsNot Nothing Then RequestManager.RequestHandling(e.Request)
    End Sub

End Class
