' Adapts a Pririra calculation strategy provider to both the ProFi and SellaVia calculation
' contracts and acts as a view on the ProFi view controller. OnApplicationServiceLoadFinished
' wires things up in order: it creates and attaches the provider, then sets the service container,
' which resolves the view controller and attaches this object to it. Model changes arrive through
' ModelPropertyChanged. It forwards each change, clears old results and, for unit cases 9 and 8
' with auto influence, rewrites column b or a from the slab depth. Start validates and may ask for
' confirmation. It then runs the provider, stores the results on the model and raises the
' Calculated events. The IsCleared flag links Clear, OnCleared and OnCalculated, so results are
' dropped once after each calculation.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Log
Imports SellaVia.Measurement
Imports SellaVia.Services
Imports Pririra.Calculation.Contracts
Imports Pririra.Calculation.Contracts.Request
Imports Pririra.Calculation.Factories
Imports Pririra.Results
Imports ProFi.Contracts
Imports ProFi.Project


''' <summary>
''' Serves both the ProFi and SellaVia calculation contracts, raising each lifecycle event once
''' for both interfaces.
''' </summary>
Public Class Calculation
   Implements ProFi.Contracts.ICalculationService, IView, ProFi.Contracts.IService, IDisposable, SellaVia.Services.ICalculationService, INotifyPropertyChanged

#Region "Calculation Events"
   Public Event Cleared(sender As Object, e As EventArgs) Implements ProFi.Contracts.ICalculationService.Cleared, SellaVia.Services.ICalculationService.Cleared
   Public Event Calculated(sender As Object, e As EventArgs) Implements ProFi.Contracts.ICalculationService.Calculated
   ''' <summary>
   ''' Private, but it backs SellaVia's Calculated, whose arguments report success; OnCalculated
   ''' raises it right after the public Calculated.
   ''' </summary>
   Private Event Calculated1(sender As Object, e As SellaVia.Services.CalculationEventArgs) Implements SellaVia.Services.ICalculationService.Calculated
   Public Event Started(sender As Object, e As EventArgs) Implements ProFi.Contracts.ICalculationService.Started, SellaVia.Services.ICalculationService.Started
   Public Event Requesting(sender As Object, e As RequestEventArgs) Implements IRequesting.Requesting
   Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "Definition"
   ''' <summary>
   ''' Set True by OnCleared and False by OnCalculated. While it is True, Clear does nothing, so
   ''' repeated model changes clear the results only once.
   ''' </summary>
   Dim IsCleared As Boolean = False
   Private m_viewController As ProFi.Contracts.IViewController
   Private validationService As IValidationService
   ''' <summary>
   ''' Only the setter changes this field, so the Requesting subscription always follows the current
   ''' provider.
   ''' </summary>
   Private m_PririraCalculationStrategyProvider As ICalculationStrategyProvider = Nothing
   Private _CalculationResultFactory As CalculationResultFactory = New CalculationResultFactory
   Private _IsBusy As Boolean = False
   Private m_serviceContainer As ProFi.Contracts.IApplicationService
   ''' <summary>
   ''' Restarted in OnStarted and stopped in OnCalculated, so it spans one calculation run.
   ''' </summary>
   Private m_StopWatch As Stopwatch = New Stopwatch
#End Region

   Public ReadOnly Property Name() As String Implements ProFi.Contracts.IService.Name
      Get
         Return Me.GetType.Name
      End Get
   End Property

   Public ReadOnly Property Status() As IStatus Implements ProFi.Contracts.ICalculationService.Status
      Get
         ' When the provider reports no status, a fresh Status is returned instead, and its OK is
         ' False.
         Return If(PririraCalculationStrategyProvider.Status, New ProFi.Calculation.Status())
      End Get
   End Property

   Public ReadOnly Property IsBusy() As Boolean Implements ProFi.Contracts.ICalculationService.IsBusy, SellaVia.Services.ICalculationService.IsBusy
      Get
         Return _IsBusy
      End Get
   End Property


   Private Property ServiceContainer As ProFi.Contracts.IApplicationService
      <DebuggerStepThrough>
      Get
         Return Me.m_serviceContainer
      End Get
      Set(value As ProFi.Contracts.IApplicationService)
         ' Resolving the view controller here attaches this object as a view. Setting Nothing
         ' leaves the view controller as it is, which is why Dispose clears ViewController first.
         Me.m_serviceContainer = value
         If ServiceContainer IsNot Nothing Then
            ViewController = ServiceContainer.GetService(Of ProFi.Contracts.IViewController)()
         End If
      End Set
   End Property

   Private Property ViewController As ProFi.Contracts.IViewController
      <DebuggerStepThrough>
      Get
         Return Me.m_viewController
      End Get
      Set(value As ProFi.Contracts.IViewController)
         ' Detaching from the old controller first stops it from sending model changes here.
         ' Assigning the same controller detaches it and then attaches it again.
         If ViewController IsNot Nothing Then
            ViewController.Detach(CType(Me, IView))
         End If
         Me.m_viewController = value
         If ViewController IsNot Nothing Then
            ViewController.Attach(CType(Me, IView))
         End If
      End Set
   End Property

   Private Property PririraCalculationStrategyProvider() As ICalculationStrategyProvider
      Get
         Return Me.m_PririraCalculationStrategyProvider
      End Get
      Set(value As ICalculationStrategyProvider)
         ' Unsubscribing from the old provider means only the current provider's requests reach
         ' OnRequesting. Assigning Nothing just unsubscribes.
         If PririraCalculationStrategyProvider IsNot Nothing Then
            RemoveHandler PririraCalculationStrategyProvider.Requesting, AddressOf CalculationStrategyProvider_Requesting
         End If
         Me.m_PririraCalculationStrategyProvider = value
         If PririraCalculationStrategyProvider IsNot Nothing Then
            AddHandler PririraCalculationStrategyProvider.Requesting, AddressOf CalculationStrategyProvider_Requesting
         End If
      End Set
   End Property

#Region "Implements IDisposable"


   Private disposedValue As Boolean = False        ' To detect redundant calls

   ''' <summary>
   ''' Releasing through the property setters, rather than the fields, also removes the Requesting
   ''' handler and detaches from the view controller.
   ''' </summary>
   Protected Overridable Sub Dispose(disposing As Boolean)
      If Not Me.disposedValue Then
         If disposing Then
            PririraCalculationStrategyProvider = Nothing
            ViewController = Nothing
            ServiceContainer = Nothing
         End If
      End If
      ' Set even when disposing is False, so a later Dispose(True) releases nothing.
      Me.disposedValue = True
   End Sub

   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

#End Region

   Public Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements IView.ModelPropertyChanged
      ' Forwarded before Clear, so listeners see the change while the old results are still on the
      ' model.
      OnPropertyChanged(sender, e)
      If Not IsCleared Then Clear()
      Select Case e.PropertyName
         ' These changes also reset the provider. Clear resets it only when the results are not
         ' already cleared, so this call covers the case where they are.
         Case "IModel", "Common.DesignCode", "Common.UnitCase"
            Dim hdbPos = CType(ViewController.Model, HDBPosition)
            PririraCalculationStrategyProvider.Clear()
      End Select
      Select Case e.PropertyName
         ' Every input that the auto influence width depends on. A change to any of them
         ' recomputes the width, but only when auto influence is on.
         Case "IModel", "Common.DesignCode", "Common.UnitCase", "Column.IsAutoInfluence", "Column.a", "Column.b", "Slab.dm", "Slab.DmY", "Column.PenetrationDepth"
            Dim hdbPos = CType(ViewController.Model, HDBPosition)
            ' Unit case 9 derives column b from a and the depth; unit case 8 derives a from the
            ' depth alone.
            If hdbPos.Common.UnitCase = 9 Then
               If hdbPos.Geometry.Column.IsAutoInfluence Then
                  Dim limit As Double = Double.MaxValue
                  ' In these program modes the current b caps the new value, so auto influence can
                  ' only shrink b. In other modes there is no cap.
                  If HdbData.StartProgramMode = EnumDictionary.ProgramMode.StudRailSupp_DirtyLayer _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.StudRailSupp_DrillingLayer _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.EasyLine _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.FireProofing _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.FireProofingP1 Then
                     limit = hdbPos.Geometry.Column.b.Value(Linear.mm)
                  End If
                  Dim depth As Double
                  Select Case hdbPos.Common.DesignCode
                     Case "ETA", "ETAD", "ETANOR", "ETASWE"
                        ' For the ETA codes the depth is dm minus the penetration depth, and b =
                        ' min(a, (6·depth − min(a, 3·depth)) / 2). Example: depth 200 and a 800
                        ' give min(800, 600) = 600, then (1200 − 600) / 2 = 300, then min(800,
                        ' 300) = 300.
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm) - hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.mm)
                        Dim columnA As Double = hdbPos.Geometry.Column.a.Value(Linear.mm)
                        Dim newValue = Math.Truncate(Math.Min(Math.Min(columnA, ((6.0 * depth) - Math.Min(columnA, 3.0 * depth)) / 2.0), limit))
                        hdbPos.Geometry.Column.b.Value(Linear.mm) = newValue
                     Case "ETAA"
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm) - hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.mm)
                        Dim columnA As Double = hdbPos.Geometry.Column.a.Value(Linear.mm)
                        ' Same shape with factors 5.6 and 2.8. Rounding to 8 places before the
                        ' truncation keeps floating-point noise such as 139.99999999 from dropping
                        ' a whole millimetre.
                        Dim newValue = Math.Truncate(Math.Min(Math.Round(Math.Min(columnA, ((5.6 * depth) - Math.Min(columnA, 2.8 * depth)) / 2.0), 8), limit))
                        hdbPos.Geometry.Column.b.Value(Linear.mm) = newValue
                     Case Else
                        ' Other codes use dm without subtracting the penetration depth.
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm)
                        Dim columnA As Double = hdbPos.Geometry.Column.a.Value(Linear.mm)
                        Dim newValue = Math.Truncate(Math.Min(Math.Min(columnA, ((5.6 * depth) - Math.Min(columnA, 2.8 * depth)) / 2.0), limit))
                        hdbPos.Geometry.Column.b.Value(Linear.mm) = newValue
                  End Select
               End If
            ElseIf hdbPos.Common.UnitCase = 8 Then
               If hdbPos.Geometry.Column.IsAutoInfluence Then
                  Dim limit As Double = Double.MaxValue
                  If HdbData.StartProgramMode = EnumDictionary.ProgramMode.StudRailSupp_DirtyLayer _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.StudRailSupp_DrillingLayer _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.EasyLine _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.FireProofing _
                        Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.FireProofingP1 Then
                     ' Here the current a is the cap, so in these modes a can only shrink.
                     limit = hdbPos.Geometry.Column.a.Value(Linear.mm)
                  End If
                  Dim depth As Double
                  Select Case hdbPos.Common.DesignCode
                     Case "ETA", "ETAD", "ETANOR", "ETASWE"
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm) - hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.mm)
                        ' Reduces to 1.5·depth. Example: dm 200 and penetration 20 give depth 180,
                        ' and (1080 − 540) / 2 = 270.
                        Dim newValue = Math.Truncate(Math.Min((6.0 * depth - 3.0 * depth) / 2.0, limit))
                        hdbPos.Geometry.Column.a.Value(Linear.mm) = newValue
                     Case "ETAA"
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm) - hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.mm)
                        ' Reduces to 1.4·depth, rounded to 8 places after the cap and before
                        ' truncation.
                        Dim newValue = Math.Truncate(Math.Round(Math.Min((5.6 * depth - 2.8 * depth) / 2.0, limit), 8))
                        hdbPos.Geometry.Column.a.Value(Linear.mm) = newValue
                     Case Else
                        depth = hdbPos.Geometry.Slab.dm.Value(Linear.mm)
                        ' Example: dm 250 gives (1400 − 700) / 2 = 350.
                        Dim newValue = Math.Truncate(Math.Min((5.6 * depth - 2.8 * depth) / 2.0, limit))
                        hdbPos.Geometry.Column.a.Value(Linear.mm) = newValue
                  End Select
               End If
            End If
      End Select
   End Sub

   Private Sub OnApplicationServiceLoadFinished(sender As ProFi.Contracts.IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
      ' The provider must exist before ServiceContainer is set, because the view controller
      ' attached there can report model changes straight away, and those use the provider.
      PririraCalculationStrategyProvider = CalculationStrategyProviderFactory.GetCalculationStrategyProvider(sender, Me)
      PririraCalculationStrategyProvider.Attach()
      ServiceContainer = sender
   End Sub

   Public Sub Clear() Implements ProFi.Contracts.ICalculationService.Clear, SellaVia.Services.ICalculationService.Clear
      ' Without a view controller nothing happens and IsCleared stays False, so a later call tries
      ' again.
      If Not IsCleared Then
         If ViewController IsNot Nothing Then
            Dim hDBPos As HDBPosition = CType(ViewController.Model, HDBPosition)
            ' Rails are kept when the arrangement is a safe arrangement; otherwise they are
            ' discarded with the results.
            If (Not hDBPos.Arrangement.IsSafeArrangement) AndAlso hDBPos.RailList IsNot Nothing Then
               hDBPos.RailList.Clear()
            End If
            PririraCalculationStrategyProvider.Clear()
            OnCleared()
         End If
      End If
   End Sub

   Public Sub Start() Implements ProFi.Contracts.ICalculationService.Start, SellaVia.Services.ICalculationService.Calculate
      Try

         ' Looked up lazily and cached once found. While the lookup returns Nothing, it is
         ' repeated on every Start.
         If validationService Is Nothing Then
            validationService = ServiceContainer.GetService(Of IValidationService)
         End If
         ' A calculation is blocked only when validation is enabled and has failed. Without a
         ' validation service it always proceeds.
         If validationService IsNot Nothing AndAlso (validationService.Enabled And validationService.IsSuccess = False) Then
            Exit Sub
         End If

         Dim hdbPos = CType(ViewController.Model, HDBPosition)
         ' Confirmation is asked only for a model that is not being written back and is not
         ' IsHDBS, and only for the Slab or SlabConsole slab types with at least one opening.
         If Not hdbPos Is Nothing And
               Not ViewController.IsDataWritingBack AndAlso Not hdbPos.IsHDBS AndAlso
               ((hdbPos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab _
               Or hdbPos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabConsole) And
               hdbPos.Geometry.OpeningsList.Count > 0) Then
            ' The answer defaults to Ok. Requesting handlers may change it, and with no handler
            ' the calculation proceeds.
            Dim request As ParameterRequest(Of OkCancelRequest) = New ParameterRequest(Of OkCancelRequest)("OpeningAndSigma0", OkCancelRequest.Ok)
            OnRequesting(request)
            If request.Answer <> OkCancelRequest.Ok Then
               Exit Sub
            End If
         End If

         ' Runs synchronously: Started marks the service busy, the provider calculates, the
         ' write-back flag is reset, and OnCalculated publishes the results.
         OnStarted()
         PririraCalculationStrategyProvider.StartCalculation()
         PririraCalculationStrategyProvider.IsDataWritingBack = False

         OnCalculated()
      Catch ex As Exception
         ' Exceptions are logged together with the model's XML and not rethrown. In that case
         ' Calculated is not raised.
         LogWriter.Write(ELogType.Error, ex, ServiceContainer.GetService(Of ProFi.Contracts.IDataElementService).Root.GetDataXML(CType(ViewController.Model, HDBPosition)))
      End Try
   End Sub

   Protected Sub OnCleared()
      Me.IsCleared = True
      ' Dropping the model's results before raising Cleared means handlers already see an empty
      ' result.
      CType(ViewController.Model, HDBPosition).Results = Nothing
      RaiseEvent Cleared(Me, EventArgs.Empty)
   End Sub

   Protected Sub OnCalculated()
      _IsBusy = False
      m_StopWatch.Stop()
      Me.IsCleared = False
      ' Switches the view controller's workplace to the calculated state before the results are
      ' built and the events raised.
      ViewController.WorkPlace = "Calculated"
      Dim hdbPos = CType(ViewController.Model, HDBPosition)
      ' The factory returns Nothing when the strategy exposes neither results interface, so the
      ' model may end up with no results.
      hdbPos.Results = _CalculationResultFactory.CreateResult(ServiceContainer, hdbPos.Common.DesignCode, Nothing, PririraCalculationStrategy)
      RaiseEvent Calculated(Me, EventArgs.Empty)
      ' Success is taken from Status.OK, which is False when the provider has no status.
      RaiseEvent Calculated1(Me, New CalculationEventArgs With {.IsSuccessful = Status.OK})
   End Sub

   Protected Sub OnStarted()
      _IsBusy = True
      m_StopWatch.Restart()
      RaiseEvent Started(Me, EventArgs.Empty)
   End Sub


   Public ReadOnly Property CalculationStrategy() As Contracts.ICalculationStrategy
      Get
         Return PririraCalculationStrategyProvider.CalculationStrategy
      End Get
   End Property

   ''' <summary>
   ''' Returns the same strategy as CalculationStrategy, exposed through the contract interface.
   ''' </summary>
   Public ReadOnly Property PririraCalculationStrategy As Contracts.ICalculationStrategy Implements Contracts.ICalculationService.PririraCalculationStrategy
      Get
         Return PririraCalculationStrategyProvider.CalculationStrategy
      End Get
   End Property

   ''' <summary>
   ''' Both overloads always return Nothing, so no service can be resolved through this object.
   ''' </summary>
   Public Function GetService(serviceType As Type) As Object
      Return Nothing
   End Function

   Public Function GetService(Of T)() As T
      Return Nothing
   End Function

   ''' <summary>
   ''' Forwards provider requests with the provider as sender, so handlers see which object asked.
   ''' </summary>
   Private Sub CalculationStrategyProvider_Requesting(sender As Object, e As RequestEventArgs)
      OnRequesting(sender, e)
   End Sub

   Public Sub CalculationStrategyProvider_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
      ' Strips every "word." prefix, so "Strategy.SelectedVariant" becomes "SelectedVariant".
      Dim propertyName As String = Regex.Replace(e.PropertyName, "\w*\.", "")
      Select Case propertyName
         Case "SelectedVariant"
            ' A variant change rebuilds the results and raises only the public Calculated event.
            ' It does not touch IsBusy, IsCleared or the SellaVia Calculated event.
            Dim hdbPos = CType(ViewController.Model, HDBPosition)
            hdbPos.Results = _CalculationResultFactory.CreateResult(ServiceContainer, hdbPos.Common.DesignCode, Nothing, PririraCalculationStrategy)
            RaiseEvent Calculated(Me, EventArgs.Empty)
      End Select
   End Sub

   Protected Sub OnRequesting(sender As Object, e As RequestEventArgs)
      RaiseEvent Requesting(sender, e)
   End Sub

   Protected Sub OnRequesting(request As IRequest)
      ' Wraps a request raised by this object, as Start does for the openings confirmation.
      RaiseEvent Requesting(Me, New RequestEventArgs(request))
   End Sub

   Protected Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
      ' The sender is passed through unchanged, so listeners see the model object that changed,
      ' not this service.
      RaiseEvent PropertyChanged(sender, e)
   End Sub

End Class
