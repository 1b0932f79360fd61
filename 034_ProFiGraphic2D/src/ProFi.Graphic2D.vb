' Hosts a two-dimensional drawing of the current position model as a cut with a plan placed
' beneath it, drawn by the HDBS geometry classes or by the standard ones according to the model's
' IsHDBS flag. The constructor wires the instance to the view controller, colour proxy, visibility
' controller, calculation, measurement and reinforcement grid services, then builds the geometry
' with ResetCutAndPlan and puts it into the picture with Init. ResetCutAndPlan must run before
' Init whenever the model or its IsHDBS flag changes, because Init only adds and initialises the
' pair that already exists. Later notifications either rebuild, forward the property name to the
' geometry, or only reset and refresh the picture.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports FentaVan
Imports FentaVan.ViewGraphic
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Log
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Graphic2D.HDBS
Imports ProFi.Project
Public Class Graphic2D
	Implements IViewArea
	Implements IView 'For IController.Attach


  Private Shared locGeoGraphic As Graphic2D
  Private _Printer As New SellaVia.Print_PHYSICAL
  Private _Vp2D As vp_Viewport = New vp_Viewport()
  Private _Picture As vp_Picture = New vp_Picture(_Vp2D)
  ''' <summary>
  ''' Only one pair, _Plan/_Cut or _PlanHDBS/_CutHDBS, is non-Nothing after ResetCutAndPlan; the
  ''' other pair is disposed and set to Nothing.
  ''' </summary>
  Private _Plan As GeoPlan
  Private _Cut As GeoCut
  Private _PlanHDBS As HDBS.GeoPlan
  Private _CutHDBS As HDBS.GeoCut
  ''' <summary>
  ''' Numeric format string used by FormatConverter, taken from AppMeasureUnit.Format for
  ''' _CurrentLinearUnit and refreshed together with it.
  ''' </summary>
  Private _slf As String = ""
  ''' <summary>
  ''' Model snapshot whose IsHDBS flag decides which geometry pair every handler uses; it is
  ''' refreshed on "IModel" and in InitPrinting.
  ''' </summary>
  Private _locPosition As IBasePosition = Nothing
  Private _CurrentLinearUnit As MeasurementUnit(Of Linear)

  Private _MeasurementController As HDB2DMeasurementController = HDB2DMeasurementController.GetInstance
  Private _locAppMeasureUnit As AppMeasureUnit

  Private Shared locMutex As New System.Threading.Mutex

  Private _View2DWindow As frmHDBViewEdit = Nothing
  Private _VisibilityController As HDB2DGraphicController = New HDB2DGraphicController
  Private _ViewController As ProFi.Contracts.IViewController
  Private _ServiceContainer As IApplicationService
  Private _reinforcementGridService As IReinforcementGridService = Nothing

  ''' <summary>
  ''' Shared DXF layer names; the constructor assigns DXFLayer_Main to the viewport.
  ''' </summary>
  Public Shared DXFLayer_Main As String = "FDB"
  Public Shared DXFLayer_GT As String = "FDB_GT"
  Public Shared DXFLayer_Perimeter As String = "FDB_Perimeter"

  Private m_serviceProvider As IServiceProvider
	''' <summary>
	''' Holds the one-way binding from the colour proxy's background colour to the picture's back
	''' colour for the lifetime of the instance.
	''' </summary>
	Private ReadOnly m_backgroundBinding as  Hardcodet.Util.Dependencies.LambdaBinding


	Public Sub New(serviceProvider As IServiceProvider)

		' A missing provider or application service throws straight out of the constructor;
		' everything after the Try is logged instead of rethrown.
		Me.m_serviceProvider = FentaVan.Extensions.GuardExtensions.ThrowIfNull(serviceProvider, "serviceProvider")

		Dim appService As IApplicationService = FentaVan.Extensions.ServiceContainerExtensions.GetService(Of IApplicationService)(serviceProvider)
		If (Object.ReferenceEquals(appService, Nothing)) Then Throw New ArgumentException

		Try

			' The picture stays hidden until a model is loaded ("IModel") or a unit case change
			' finishes.
			_Picture.Visible = False

			_Picture.Viewport.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter
			_Picture.Viewport.SecondaryLMeasure = vp_Viewport.eLongMeasure.millimeter

			_Vp2D.TextPortrayal = vp_Viewport.eTextPortrayal.Max
			_Picture.Viewport.DXFLayer = DXFLayer_Main

			_ServiceContainer = appService
			_ViewController = appService.GetService(Of ProFi.Contracts.IViewController)
			_ViewController.Attach(Me) 'the conroller notifies this class if the model has changed

      If TypeOf Me Is IViewArea Then

        Dim colorProxyControllerH As ColorProxyController = FentaVan.Extensions.ServiceContainerExtensions.GetService(Of ColorProxyController)(m_serviceProvider)
				If colorProxyControllerH IsNot Nothing Then
          colorProxyControllerH.Viewport = _Picture.Viewport

					_Picture.BackColor = colorProxyControllerH.BackgroundColor

					' The back colour is copied once above so it is right before the binding first
					' pushes a change.
					Me.m_backgroundBinding = Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Function() colorProxyControllerH.BackgroundColor, Function() _Picture.BackColor)

				End If

			End If

			AddHandler _VisibilityController.PropertyChanged, AddressOf VisibilityController_PropertyChanged
			' These delegates let visibility controller commands reach the plan's transformation
			' methods below.
			_VisibilityController.Rotation = New Action(Of Double)(AddressOf Rotation)
			_VisibilityController.MirrorOn_X_Axis = New Action(AddressOf MirrorOn_X_Axis)
			_VisibilityController.MirrorOn_Y_Axis = New Action(AddressOf MirrorOn_Y_Axis)
			_VisibilityController.SetBaseTransformation = New Action(AddressOf SetBaseTransformation)

			Dim calcService As ICalculationService = appService.GetService(Of ICalculationService)()
			AddHandler calcService.Calculated, AddressOf OnCalculationServiceCalculated
			AddHandler calcService.Cleared, AddressOf OnCalculationServiceCleared

			AddHandler _MeasurementController.PropertyChanged, AddressOf GraphicMeasurement_PropertyChanged

			'Connect the necessary handlers with the topology grid service.
			_reinforcementGridService = appService.GetService(Of IReinforcementGridService)
			If _reinforcementGridService IsNot Nothing Then
				AddHandler CType(_reinforcementGridService, INotifyPropertyChanged).PropertyChanged, AddressOf reinforcementGridService_ResultsChanged
			End If

			_locAppMeasureUnit = DirectCast(appService.GetService(Of IMeasurementService), AppMeasureUnit)

			' The viewport calls back into MeasurementConverter, UnitSymbol and FormatConverter
			' when it formats measurements, so these three follow _CurrentLinearUnit and _slf.
			_Vp2D.MeasurementConverter = New vp_Viewport.MeasurementConvertDelegate(AddressOf MeasurementConverter)
			_CurrentLinearUnit = _MeasurementController.LinearUnit

			_Vp2D.UnitSymbol = New vp_Viewport.UnitSymbolDelegate(AddressOf UnitSymbol)
			_Picture.Viewport.SecondaryLMeasure_Str = _CurrentLinearUnit.Symbol

			_Vp2D.FormatConverter = New vp_Viewport.FormatConvertDelegate(AddressOf FormatConverter)
			_slf = _locAppMeasureUnit.Format(_CurrentLinearUnit)

			' _locPosition must be set before ResetCutAndPlan, which reads its IsHDBS flag; a
			' Nothing model throws there and ends up in the catch below.
			_locPosition = _ViewController.Model

			ResetCutAndPlan()

			Init()

		Catch ex As Exception
			'may be ProjectDataService is Nothing
			Dim dataElementService As IDataElementService = appService.GetService(Of IDataElementService)
			Dim hdbPoseition As HDBPosition = _ViewController.Model
			LogWriter.Write(ELogType.Error, ex, dataElementService.Root.GetDataXML(hdbPoseition))
		End Try

	End Sub

  Public ReadOnly Property HDB2DGraphicController As IHDB2DGraphicController
    Get
      Return _VisibilityController
    End Get
  End Property

  Public ReadOnly Property MainControl As Control Implements IViewArea.MainControl
    Get
      ' The edit window is created lazily on first access and then reused.
      If _View2DWindow Is Nothing Then CreateView2DWindow()
      Return _View2DWindow
    End Get
  End Property

  Public ReadOnly Property VisibilityController As HDB2DGraphicController
    Get
      Return _VisibilityController
    End Get
  End Property

  Public ReadOnly Property Picture As vp_Picture
    Get
      Return _Picture
    End Get
  End Property

  Private Sub CreateView2DWindow()
    _View2DWindow = New frmHDBViewEdit(Me)
    _View2DWindow.Printer = _Printer
    _View2DWindow.Picture = _Picture
    _View2DWindow.EditController = HDB2DEditController.GetInstance()
  End Sub

  Private Sub VisibilityController_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
    Try
      ' HDBS geometry only supports plan and cut visibility; the other toggles leave the Select
      ' for HDBS models.
      Select Case e.PropertyName
        Case "PlanVisibility"
          If _locPosition.IsHDBS Then
            _PlanHDBS.Visible = _VisibilityController.PlanVisibility
          Else
            _Plan.Visible = _VisibilityController.PlanVisibility
          End If
        Case "CutVisibility"
          If _locPosition.IsHDBS Then
            _CutHDBS.Visible = _VisibilityController.CutVisibility
          Else
            _Cut.Visible = _VisibilityController.CutVisibility
          End If
        Case "ReinforcementGridVisibility"
          If _locPosition.IsHDBS Then Exit Select
          _Plan.ReinforcementGrid.Visible = _VisibilityController.ReinforcementGridVisibility
          _Picture.Reset()
          _Vp2D.Refresh()
        Case "PerimeterVisibility"
          If _locPosition.IsHDBS Then Exit Select
          _Plan.Perimeter.Visible = _VisibilityController.PerimeterVisibility
          _Plan.PerimeterLines.Visible = _VisibilityController.PerimeterVisibility
          _Vp2D.Refresh()
        Case "CircleRingVisibility"
          If _locPosition.IsHDBS Then Exit Select
          _Plan.CircleRings.Visible = _VisibilityController.CircleRingVisibility
          _Vp2D.Refresh()
        Case "BondReinforcementVisibility"
          If _locPosition.IsHDBS Then Exit Select
          _Plan.BondReinforcement.Visible = _VisibilityController.BondReinforcementVisibility
          _Vp2D.Refresh()
          Me.Picture.Reset()
          Me.Picture.Viewport.Refresh()
      End Select

      ' Every property except perimeter and grid visibility also refits the zoom, including names
      ' that left the Select early or matched no case.
      If e.PropertyName <> "PerimeterVisibility" AndAlso
         e.PropertyName <> "ReinforcementGridVisibility" Then
        _Picture.Reset()
        _Vp2D.ZoomAll()
      End If

    Catch ex As Exception
      'may be ProjectDataService is Nothing
      Dim dataElementService As IDataElementService = _ServiceContainer.GetService(Of IDataElementService)
      Dim hdbPoseition As HDBPosition = _ViewController.Model
      LogWriter.Write(ELogType.Error, ex, dataElementService.Root.GetDataXML(hdbPoseition))
    End Try
  End Sub

  Private Function MeasurementConverter(value As Double) As Double
    ' Treats the viewport value as Linear.cm and converts it to the selected unit, so with metres
    ' selected 250 becomes 2.5.
    Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(value, Linear.cm, _CurrentLinearUnit)
  End Function

  Private Function FormatConverter(value As Double) As String
    Return value.ToString(_slf)
  End Function

  Private Function UnitSymbol() As String
    Return _CurrentLinearUnit.Symbol
  End Function

  Private Sub SetPlanOffSet()
    Dim pOS As PointF
    If _locPosition.IsHDBS Then
      _CutHDBS.Reset()
      pOS = _PlanHDBS.OffSet
      ' The plan is moved below the cut: with cut bounds Y = 0 and height 100 the HDBS plan offset
      ' Y becomes 140; X keeps its previous value.
      pOS.Y = _CutHDBS.Bounds.Y + _CutHDBS.Bounds.Height + 40 'leave room for UIDInformation to be printed
      _PlanHDBS.OffSet = pOS
    Else
      _Cut.Reset()
      pOS = _Plan.OffSet
      ' The standard plan sits directly below the cut with no gap, so the same bounds give offset
      ' Y = 100.
      pOS.Y = _Cut.Bounds.Y + _Cut.Bounds.Height
      _Plan.OffSet = pOS
    End If


  End Sub

	Private Sub Init()
		' Returns before touching the handler, so nothing is removed when there is no model.
		If _ViewController.Model Is Nothing Then Return
		Dim calcService As ICalculationService = _ServiceContainer.GetService(Of ICalculationService)()
		' Calculated is unsubscribed while the picture is rebuilt and re-subscribed after the Try,
		' so the handler is restored even when the rebuild fails and is not subscribed twice.
		RemoveHandler calcService.Calculated, AddressOf OnCalculationServiceCalculated

		Try
			_Picture.Clear()

      If _locPosition.IsHDBS Then
        ' The cut is initialised before SetPlanOffSet because the plan offset is taken from the
        ' cut's bounds.
        _Picture.Add(_CutHDBS)
        _CutHDBS.Init(_ViewController.Model)
        SetPlanOffSet()
        _Picture.Add(_PlanHDBS)
        _PlanHDBS.Init(_ViewController.Model)
      Else
        _Picture.Add(_Cut)
        _Cut.Init(_ViewController.Model)
        SetPlanOffSet()
        _Picture.Add(_Plan)
        _Plan.Init(_ViewController.Model)
      End If

      _Picture.Reset()
      _Picture.Viewport.Refresh()

    Catch ex As Exception
      'may be ProjectDataService is Nothing
      Dim dataElementService As IDataElementService = _ServiceContainer.GetService(Of IDataElementService)
      Dim hdbPoseition As HDBPosition = _ViewController.Model
      LogWriter.Write(ELogType.Error, ex, dataElementService.Root.GetDataXML(hdbPoseition))
    End Try

    AddHandler calcService.Calculated, AddressOf OnCalculationServiceCalculated
   End Sub

  Public Sub InitPrinting(specification As String)

    ' Refreshes the model, unit, symbol and format the same way the measurement handler does, then
    ' rebuilds the picture without recreating the geometry pair.
    _locPosition = _ViewController.Model
    _CurrentLinearUnit = _MeasurementController.LinearUnit
    _Picture.Viewport.SecondaryLMeasure_Str = _CurrentLinearUnit.Symbol
    _slf = _locAppMeasureUnit.Format(_CurrentLinearUnit)
    Init()
  End Sub

  Private Sub OnCalculationServiceCalculated(sender As Object, e As EventArgs)
		_Picture.Reset()
    _Picture.Viewport.Refresh()
  End Sub

  Private Sub OnCalculationServiceCleared(sender As Object, e As EventArgs)
		' An empty property name falls into the Case Else branch of ModelPropertyChanged, so cut
		' and plan get Modify with an empty name.
		Me.ModelPropertyChanged(sender, New PropertyChangedEventArgs(String.Empty))
	End Sub

	''' <summary>
	''' Handles a new unit case being set in the measurement service.
	''' </summary>
	''' <param name="sender">The GraphicMeasurementController reporting the change.</param>
	''' <param name="e">The argument object containing the property name changed.</param>
  Private Sub GraphicMeasurement_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
    ' Any property change of the measurement controller reloads unit, symbol and format, and Init
    ' redraws with the new labels.
    _CurrentLinearUnit = _MeasurementController.LinearUnit
    _Picture.Viewport.SecondaryLMeasure_Str = _CurrentLinearUnit.Symbol
    _slf = _locAppMeasureUnit.Format(_CurrentLinearUnit)
    Init()
  End Sub

	''' <summary>
	''' Handles a change of the topology grid results.
	''' </summary>
	Private Sub reinforcementGridService_ResultsChanged(sender As Object, e As EventArgs)
    ' Only resets the picture; no viewport refresh follows here.
    _Picture.Reset()
  End Sub

	''' <summary>
	''' Resets the cut and plan to their initial values.
	''' </summary>
  Private Sub ResetCutAndPlan()
    Dim calcService As ICalculationService = _ServiceContainer.GetService(Of ICalculationService)()
    ' Both calculation handlers and the grid handler are detached before the geometry is replaced
    ' and attached again at the end, which keeps exactly one subscription each.
    RemoveHandler calcService.Calculated, AddressOf OnCalculationServiceCalculated
    RemoveHandler calcService.Cleared, AddressOf OnCalculationServiceCleared

    ' Clears the sub-transformation areas of the disposed geometry before the new pair is created
    ' on the same viewport.
    _Picture.Viewport.SubTransformationAeras.Clear()

    If _Cut IsNot Nothing Then
      _Cut.Dispose()
      _Cut = Nothing
    End If

    If _Plan IsNot Nothing Then
      _Plan.Dispose()
      _Plan = Nothing
    End If

    If _CutHDBS IsNot Nothing Then
      _CutHDBS.Dispose()
      _CutHDBS = Nothing
    End If

    If _PlanHDBS IsNot Nothing Then
      _PlanHDBS.Dispose()
      _PlanHDBS = Nothing
    End If

    If _reinforcementGridService IsNot Nothing Then
      RemoveHandler CType(_reinforcementGridService, INotifyPropertyChanged).PropertyChanged, AddressOf reinforcementGridService_ResultsChanged
    End If

    ' The new pair takes its visibility from the visibility controller so toggles survive a
    ' rebuild; the standard plan also takes grid and perimeter visibility.
    If _locPosition.IsHDBS Then
      _PlanHDBS = New HDBS.GeoPlan(_Picture.Viewport, _ServiceContainer, True)
      _CutHDBS = New HDBS.GeoCut(_Picture.Viewport, _ServiceContainer, True)
      _PlanHDBS.Visible = _VisibilityController.PlanVisibility
      _CutHDBS.Visible = _VisibilityController.CutVisibility
    Else
      _Plan = New GeoPlan(_Picture.Viewport, _ServiceContainer, True)
      _Cut = New GeoCut(_Picture.Viewport, _ServiceContainer, True)
      _Plan.Visible = _VisibilityController.PlanVisibility
      _Cut.Visible = _VisibilityController.CutVisibility
      _Plan.ReinforcementGrid.Visible = VisibilityController.ReinforcementGridVisibility
      _Plan.Perimeter.Visible = VisibilityController.PerimeterVisibility
    End If


    'Connect the necessary handlers with the topology grid service.
    If _reinforcementGridService IsNot Nothing Then
      AddHandler CType(_reinforcementGridService, INotifyPropertyChanged).PropertyChanged, AddressOf reinforcementGridService_ResultsChanged
    End If

    AddHandler calcService.Calculated, AddressOf OnCalculationServiceCalculated
    AddHandler calcService.Cleared, AddressOf OnCalculationServiceCleared
  End Sub

	Public Sub SetBaseTransformation()
		' Transformations only apply to the standard plan; for HDBS models _Plan is Nothing and
		' these methods do nothing.
		If _Plan Is Nothing Then Exit Sub
		_Plan.SetBaseTransformation()
		_Picture.Reset()
		_Picture.Viewport.Refresh()
	End Sub

	Public Sub MirrorOn_X_Axis()
		If _Plan Is Nothing Then Exit Sub
		_Plan.MirrorOn_X_Axis()
		_Picture.Reset()
		_Picture.Viewport.Refresh()
	End Sub

	Public Sub MirrorOn_Y_Axis()
		If _Plan Is Nothing Then Exit Sub

		_Plan.MirrorOn_Y_Axis()
		_Picture.Reset()
		_Picture.Viewport.Refresh()
	End Sub

	Public Sub Rotation(angle_DEG As Double)
		If _Plan Is Nothing Then Exit Sub

		_Plan.Rotation(angle_DEG)
		_Picture.Reset()
		_Picture.Viewport.Refresh()
	End Sub

	Public Sub ModelPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements IView.ModelPropertyChanged

		Try
			' Notifications are ignored while the viewport is disabled.
			If Me._Picture.Viewport.Enabled = False Then Exit Sub

			Select Case e.PropertyName

				' A new model can switch between HDBS and standard geometry, so the pair is
				' recreated before Init.
				Case "IModel" 'new position is loaded
          _locPosition = _ViewController.Model
          ResetCutAndPlan()
          Init()
          _Picture.Visible = True
        Case "Common.DesignCode", "Slab.SlabType" 'depends on design code or slabtype
          Init()
				Case "Common.UnitCase" 'new unit case is set
					' A new unit case replaces the plan transformation with an identity matrix,
					' discarding earlier rotations and mirroring.
					If _Plan IsNot Nothing Then Me._Plan.Transformation = New Matrix()
          Init()
        Case "IsHDBS" 'change of Slab geometry
          ResetCutAndPlan()
          Init()
        Case "Common.BeforeUnitCaseChanging" 'Clear and invisible
          Me._Picture.Visible = False
        Case "Common.AfterUnitCaseChanging"
          Me._Picture.Visible = True

        Case Else
          ' Unknown names are forwarded to the cut first, then the offset is recalculated from its
          ' new bounds, then the plan is updated.
          If _locPosition.IsHDBS Then
            _CutHDBS.Modify(e.PropertyName)
            SetPlanOffSet()
            _PlanHDBS.Modify(e.PropertyName)
          Else
            _Cut.Modify(e.PropertyName)
            SetPlanOffSet()
            _Plan.Modify(e.PropertyName)
          End If

          _Picture.Reset()
          _Picture.Viewport.Refresh()

			End Select

		Catch ex As Exception
			'may be ProjectDataService is Nothing
			Dim dataElementService As IDataElementService = _ServiceContainer.GetService(Of IDataElementService)
			Dim hdbPoseition As HDBPosition = _ViewController.Model
			LogWriter.Write(ELogType.Error, ex, dataElementService.Root.GetDataXML(hdbPoseition))
		End Try

	End Sub

End Class
