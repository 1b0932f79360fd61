Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports SellaVia.Data
Imports ProFi.Contracts

Imports FentaVan.Extensions

#Region " Class ViewController "
''' <summary>
''' Der zentrale Controller. Er wenn imer er ein Model setzt so wird ein Events ausgelöst, 
''' und die Views wissen, dass das Model aktuallisiert werden muss
''' Er ist auch der zentrale Ansprechpartner vom Model, wenn er ein möchte, da er auch informattionen 
''' empfängt wenn im Model etwas geändert wurde. 
''' </summary>
<[Service]> Public Class ViewController : Implements IViewController : Implements IDataElementService : Implements SellaVia.Services.IDataElementService

#Region " Events "
  ''' <summary>
  ''' Dieses Event feuert der Controller, wenn sein Model geändert wurde
  ''' </summary>
  Public Shadows Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

  Public Event WorkPlaceChanged As IWorkPlace.WorkPlaceChangedEventHandler Implements IWorkPlace.WorkPlaceChanged

#End Region

#Region " Fields "

  Private m_model As IModel = Nothing
  Private m_workPlace As String = String.Empty
  Private m_dataControler As StructureData = Nothing
  Private m_enabled As Boolean = True
  Private m_isDataWritingBack As Boolean = False
  Private m_doCalculate As Boolean = True
  Private m_calculationService As ICalculationService = Nothing
  Private m_designCodeService As IDesignCodeService = Nothing

#End Region

#Region " Constructor "

  ''' <summary>
  ''' Es wird ein Model in Controller gesetzt
  ''' </summary>
  Public Sub New()
    Dim newModel As IModel = New HDBPosition
    CType(newModel, HDBPosition).Text = "1"
    Me.Model = newModel
    ' The data root is created after Model, because the Model setter does not use it.
    m_dataControler = New HdbData

  End Sub
#End Region

#Region " Properties "

  Public ReadOnly Property AttachViews As List(Of IView) Implements IViewController.AttachViews
    Get
      ' Returns the live list, so callers' changes affect Detach.
      Return m_AttachViews
    End Get
  End Property

  Public ReadOnly Property Name() As String Implements IService.Name
    <DebuggerStepThrough()> _
    Get
      Return Me.GetType.Name
    End Get
  End Property

  ''' <summary>
  ''' Trägt den Namen des Arbeitsplatzes
  ''' </summary>
  Public Property WorkPlace() As String Implements IWorkPlace.WorkPlace
    <DebuggerStepThrough()> _
    Get
      Return m_workPlace
    End Get
    Set(ByVal value As String)
      m_workPlace = value
      ' WorkPlaceChanged is raised even when the value is unchanged.
      fireWorkPlaceChanged()
    End Set
  End Property

  Public Property Enabled As Boolean Implements IController.Enabled
    <DebuggerStepThrough()> Get
      Return m_enabled
    End Get
    Set(ByVal value As Boolean)
      m_enabled = value
    End Set
  End Property

  ''' <summary>
  ''' Trägt das Model
  ''' </summary>
  Public Property Model() As IModel Implements IViewController.Model
    <DebuggerStepThrough()> _
    Get
      Return m_model
    End Get
    Set(ByVal value As IModel)

      ' Assigning the same instance raises nothing; assigning Nothing only unsubscribes and
      ' raises nothing.
      If Not m_model Is value Then
        If Not m_model Is Nothing Then
          ' Only the current model's changes are forwarded to the views.
          RemoveHandler m_model.PropertyChanged, AddressOf ModelPropertyChanged
        End If
        m_model = value
        If Not m_model Is Nothing Then
          AddHandler m_model.PropertyChanged, AddressOf ModelPropertyChanged
          ' The new model's data is written back into the views, as Refresh does: the views
          ' ask no questions about a position they are only shown.
          Dim wasWritingBack = m_isDataWritingBack
          m_isDataWritingBack = True
          firePropertyChanged(Me, New PropertyChangedEventArgs("IModel"))
          m_isDataWritingBack = wasWritingBack
          firePropertyChanged(Me, New PropertyChangedEventArgs("IsDataWritingBack"))
        End If
      End If

    End Set
  End Property

  ''' <summary>
  ''' Zeigt, dass die Daten, dxzurückgeschrieben wird
  ''' </summary>
  Public ReadOnly Property IsDataWritingBack As Boolean Implements IViewController.IsDataWritingBack
    <DebuggerStepThrough()> _
    Get
      Return m_isDataWritingBack
    End Get
  End Property

  ''' <summary>
  ''' Lädt ein Model
  ''' </summary>
  Public ReadOnly Property LoadModelCommand As AbstractCommand(Of String) Implements IViewController.LoadModelCommand
    Get
      Return m_loadModelCommand
    End Get
  End Property
  ''' <summary>
  ''' Speichert ein Model
  ''' </summary>
  Public ReadOnly Property SaveModelCommand As AbstractCommand(Of String) Implements IViewController.SaveModelCommand
    Get
      Return m_saveModelCommand
    End Get
  End Property
  ''' <summary>
  ''' Erzeugt ein neues Model
  ''' </summary>
  Public ReadOnly Property NewModelCommand As AbstractCommand(Of Object) Implements IViewController.NewModelCommand
    Get
      Return m_newModelCommand
    End Get
  End Property

#End Region

#Region "Geerbter Code"
  Public ReadOnly Property Root() As StructureData Implements IDataElementService.Root, SellaVia.Services.IDataElementService.Root
    Get
      Return m_dataControler
    End Get
  End Property
  Public Property IsLoadingTemplate() As Boolean Implements IViewController.IsLoadingTemplate


  ''' <summary>
  ''' True wenn seit dem die Daten nicht auf .hdb gespeicheren wurden
  ''' k.a. ob die Daten geöfnete und dann wieder gänzlich gelöscht wurden (der ganzer inhalt ist dann logischerweise wie vorher und müsste false sein)
  ''' </summary>
  Public ReadOnly Property DataHasChanged As Boolean Implements IViewController.DataHasChanged
    Get
      Return m_dataControler.Changed
    End Get
  End Property
#End Region

#Region " IDisposable Support "
  Private disposedValue As Boolean = False        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' Setting Model to Nothing detaches ModelPropertyChanged from the old model.
        Me.Model = Nothing
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region
#End Region

#Region " Interface ISerializewss "
#Region " Methods "
  Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' The controller cannot be serialized; any attempt throws.
    Throw New InvalidOperationException

  End Sub

#End Region
#End Region

#Region " Methods "

  Private Sub OnApplicationServiceLoadFinished(ByVal sender As IApplicationService) Implements IService.OnApplicationServiceLoadFinished
    m_calculationService = sender.GetService(Of ICalculationService)()
    m_designCodeService = sender.GetService(Of IDesignCodeService)()


    m_loadModelCommand.Services = sender
    m_saveModelCommand.Services = sender
    m_newModelCommand.Services = sender

    ' Resetting here makes DataHasChanged start False once services are loaded.
    Me.m_dataControler.Changed = False

    ' Selection changes are followed only from this point on.
    AddHandler m_dataControler.SelectedElementChanging, AddressOf DataSelectedElementChanging
    AddHandler m_dataControler.SelectedElementChanged, AddressOf DataSelectedElementChanged

    AddHandler m_dataControler.SelectedElementTypeChanged, AddressOf OnDataSelectedElementTypeChanged
  End Sub
  ''' <summary>
  ''' Wenn etwas im Model geändert werden
  ''' </summary>
  Public Sub Refresh() Implements IViewController.Refresh
    ' IsDataWritingBack is True only while the "IModel" notification runs; its own notification
    ' follows after the reset.
    m_isDataWritingBack = True
    firePropertyChanged(Me, New PropertyChangedEventArgs("IModel"))
    m_isDataWritingBack = False
    firePropertyChanged(Me, New PropertyChangedEventArgs("IsDataWritingBack"))
    ' Zum Test für die neuen Positionen:
    If StructureComponent.SpecificationForNewPosition Is Nothing Then
      ' Only the first Refresh stores the template; the cast throws if Model is not a
      ' StructurePosition.
      StructureComponent.SpecificationForNewPosition = CType(Model, StructurePosition).Clone
    End If
  End Sub

#Region " Methods "

  Public Sub Attach(ByVal view As IView) Implements IController.Attach
    If Not m_AttachViews.Contains(view) Then
      AddHandler PropertyChanged, AddressOf view.ModelPropertyChanged
      m_AttachViews.Add(view)
    End If
  End Sub

  Public Sub Detach(ByVal view As IView) Implements IController.Detach

    If m_AttachViews.Contains(view) Then
      ' A new delegate to the same target and method removes the existing subscription; removal
      ' runs even for views not in the list.
      RemoveHandler PropertyChanged, New PropertyChangedEventHandler(AddressOf view.ModelPropertyChanged)
      m_AttachViews.Remove(view)
    Else
      RemoveHandler PropertyChanged, New PropertyChangedEventHandler(AddressOf view.ModelPropertyChanged)
    End If

  End Sub
#End Region

  ''' <summary>
  ''' Startet die Berechnung.
  ''' Zuvor soll es aber komplexe Daten auf simple Daten aufgeruft werden
  ''' </summary>

  Public Sub StartCalculation() Implements IViewController.StartCalculation
    ' m_doCalculate suppresses exactly one call: it is reset to True afterwards whether or not a
    ' calculation ran.
    If Me.m_enabled AndAlso m_doCalculate Then
      If Not m_calculationService Is Nothing Then
        m_isDataWritingBack = True
        m_calculationService.Start()
        m_isDataWritingBack = False
      End If
    End If
    m_doCalculate = True
  End Sub

  ''' <summary>
  ''' Setzt das Model
  ''' </summary>
  ''' <param name="model"></param>
  Public Sub SetModel(ByVal model As IModel, ByVal setWritingBack As Boolean) Implements IViewController.SetModel
    If setWritingBack Then
      m_isDataWritingBack = True
      Me.Model = model
      m_isDataWritingBack = False
    Else
      Me.Model = model
    End If
  End Sub

  ''' <summary>
  ''' Setzt alles zurück
  ''' </summary>
  Public Sub Clear() Implements IViewController.Clear
    Dim newModel As HDBPosition = New HDBPosition
    newModel.Text = "1"
    ' Changed is reset before the new model is set, so DataHasChanged reports False after Clear.
    Me.m_dataControler.Changed = False
    ' Requires OnApplicationServiceLoadFinished to have run; otherwise m_designCodeService is
    ' Nothing and this throws.
    Dim currentCode As DesignCode = CType(m_designCodeService.Code, DesignCode)
    newModel.Common.DesignCode = currentCode.ID
    If Not currentCode.DefaultConcrete Is Nothing Then
      newModel.Geometry.Slab.Concrete = currentCode.DefaultConcrete.Name
    End If
    Me.Model = newModel
    firePropertyChanged("Clear")

  End Sub


  ''' <summary>
  ''' Kein print
  ''' </summary>
  Public Sub DataSelectedElementChanged(ByVal sender As Object, ByVal e As EventArgs) Implements IViewController.DataSelectedElementChanged
    ' The flag stays True for the whole handler, so listeners can tell this reload from a user
    ' edit.
    m_isDataWritingBack = True
    Dim data As StructureData = TryCast(sender, StructureData)
    If Not data Is Nothing Then
      If TypeOf data.SelectedElement Is StructureComponent Then
        firePropertyChanged(Me, New PropertyChangedEventArgs("StructureComponent"))
        ' With no buffer, CommitModelChanges treats the model as unchanged.
        Me.m_orginalPositionBuffer = Nothing

      ElseIf TypeOf data.SelectedElement Is HDBPosition Then
        Dim position As HDBPosition = data.SelectedElement.Clone
        ' The design code is switched before Model is set, so PropertyChanged listeners already
        ' see the position's code.
        m_designCodeService.SetCodeAsString(position.Common.DesignCode)
        Me.Model = position
        ' firePropertyChanged is suppressed while disabled, so Enabled is raised briefly to let
        ' Refresh notify the views, then restored.
        If Not Me.Enabled Then
          Me.Enabled = True
          Me.Refresh()
          Me.Enabled = False
        End If
        ' This buffer is what CommitModelChanges compares Model against to detect unsaved edits.
        Me.m_orginalPositionBuffer = position.Clone
        ' No calculation while a new position is being created or a template is loading.
        If Not data.IsCreatingNewPosition And Not Me.IsLoadingTemplate Then
          Me.StartCalculation()
        End If

      End If

    End If
    m_isDataWritingBack = False
  End Sub
  ''' <summary>
  ''' Kein print
  ''' </summary>
  Public Sub DataSelectedElementChanging(ByVal sender As Object, ByVal e As EventArgs) Implements IViewController.DataSelectedElementChanging
    Dim eH As SellaVia.Data.HandledEventArgs = TryCast(e, SellaVia.Data.HandledEventArgs)
    If eH IsNot Nothing AndAlso Me.Model IsNot Nothing Then
      ' Handled is True exactly when CommitModelChanges returns False, i.e. the position was
      ' edited and the dialog answered Cancel, or no model.
      eH.Handled = Not Me.CommitModelChanges
    End If
  End Sub

  Public Sub Add(ByVal element As StructureElement) Implements IDataElementService.Add
    Add(element, True)
  End Sub
  ''' <summary>
  ''' Fü gie Komponente
  ''' </summary>
  ''' <param name="element"></param>
  Public Sub Add(element As StructureElement, doSelect As Boolean) Implements IDataElementService.Add
    ' The element returned by AddElement becomes the original buffer; a non-IPosition result
    ' clears it.
    m_orginalPositionBuffer = TryCast(Root.AddElement(element, doSelect), IPosition)
  End Sub
  ''' <summary>
  ''' Fü gie Komponente
  ''' </summary>
  ''' <param name="element"></param>
  Public Sub Add(element As StructureElement, doSelect As Boolean, doCalculate As Boolean) Implements IViewController.Add
    ' The flag is consumed by the next StartCalculation, e.g. the one triggered by the selection
    ' change that Add causes.
    m_doCalculate = doCalculate
    Add(element, doSelect)
  End Sub
  ''' <summary>
  ''' Erstzt ein Element mit einem anderen
  ''' </summary>
  ''' <param name="oldElement">Bestehendes Element</param>
  ''' <param name="newElement">Neues Element</param>
  Public Sub ReplaceDataElement(ByVal oldElement As StructureElement, ByVal newElement As StructureElement) Implements IViewController.ReplaceDataElement
    m_orginalPositionBuffer = TryCast(Me.Root.ReplaceElement(oldElement, newElement, True), IPosition)
  End Sub


  ''' <summary>
  ''' Gibt zurück, ob die Componente dazugehört
  ''' </summary>
  ''' <param name="element">Zu Prüfendes Datenelemnt</param>
  Public Function Contains(ByVal element As SellaVia.Data.DataElement) As Boolean Implements IViewController.Contains
    Dim retElement As SellaVia.Data.StructureElement = GetCurrentComponentElement(element)
    Return Not retElement Is Nothing
  End Function
  ''' <summary>
  ''' Gibt die Componente zurück, die zu diesem Model gehört
  ''' </summary>
  ''' <param name="element">Zu Prüfendes Datenelemnt</param>
  Public Function GetCurrentComponentElement(ByVal element As SellaVia.Data.DataElement) As SellaVia.Data.StructureElement Implements IViewController.GetCurrentComponentElement
    If Not element Is Nothing Then
      Return Root.CurrentComponentContains(element.Text)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' Kopier das änderbare Model in das Datenelement
  ''' </summary>
  Public Sub CopyDataElement() Implements IViewController.CopyDataElement
    Dim refreshModel As StructureElement = DirectCast(Me.Model, StructureElement)
    If Not Me.Root.CurrentComponent Is Nothing Then
      ' Removes every "(digits)" group, including an empty "()", then trims, e.g. "W1 (3)"
      ' becomes "W1", so copies of copies are numbered from the base name.
      Dim inputText As String = Regex.Replace(refreshModel.Text, "(\((?<num>\d*)\))?", "").Trim
      Dim MaxNumber As Integer = GetMaxCopyNumber(inputText)
      ' -1 from GetMaxCopyNumber becomes 0, so a name with no match in the component keeps its
      ' text; with "W1" and "W1 (5)" present this gives 6, and the copy is named "W1 (6)".
      MaxNumber += 1
      If MaxNumber > 0 Then
        ' Me.Model is the same object as refreshModel, so the renamed text is what Add receives
        ' below.
        DirectCast(Me.Model, HDBPosition).Text = String.Format("{0} ({1})", inputText, MaxNumber)
      End If
    End If
    Add(refreshModel, True)
  End Sub

  ''' <summary>
  ''' Characters escaped with a backslash before text is put into the pattern, so the position
  ''' name is matched as literal text.
  ''' </summary>
  Private m_RegExMetaChar As New List(Of Char) From {"["c, "]"c,
                                                     "("c, ")"c,
                                                     "{"c, "}"c,
                                                     "|"c, "?"c,
                                                     "+"c, "-"c,
                                                     "*"c, "^"c,
                                                     "$"c, "\"c,
                                                     "."c}
  ''' <summary>
  ''' Returns -1 when no HDBPosition in the current component matches text, 0 when only unnumbered
  ''' or "()" matches exist, otherwise the highest number found. Requires Root.CurrentComponent to
  ''' be set.
  ''' </summary>
  Private Function GetMaxCopyNumber(ByVal text As String) As Integer
    Dim escapedText As String = String.Empty
    For Each c As Char In text
      If m_RegExMetaChar.Contains(c) Then
        escapedText &= "\"
      End If
      escapedText &= c
    Next
    text = escapedText
    ' Matches, from the start of the text, the name, optional spaces, an optional "(n)", optional
    ' spaces, then the end of the text.
    Dim sPattern As String = String.Format("\A{0} *(\((?<num>\d*)\))? *\z", text)
    Dim maxNumber As Integer = -1
    Dim mt As Match
    Dim allKnowPositions = Root.CurrentComponent.List.OfType(Of HDBPosition).Where(Function(item As HDBPosition)
                                                                                      mt = Regex.Match(item.Text, sPattern)
                                                                                      If mt.Success Then
                                                                                        maxNumber = Math.Max(maxNumber, 0)
                                                                                        Dim number As Integer
                                                                                        If Integer.TryParse(mt.Groups("num").Value, number) Then
                                                                                          maxNumber = Math.Max(maxNumber, number)
                                                                                        End If
                                                                                      End If
                                                                                      Return mt.Success
                                                                                    End Function)
    ' Count enumerates the deferred Where, which is what runs the lambda and fills maxNumber;
    ' without it maxNumber stays -1.
    Dim cnt = allKnowPositions.Count
    Return maxNumber
  End Function

  ''' <summary>
  ''' Schaltet die WorkPlace um, was dazu führt, dass das das angezeigte json im Explorer auch geändert wird.
  ''' </summary>
  Private Sub OnDataSelectedElementTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
    If TypeOf m_dataControler.SelectedElement Is StructureProject Then
      WorkPlace = "Project"
    ElseIf TypeOf m_dataControler.SelectedElement Is StructureComponent Then
      WorkPlace = "Component"
    Else
      ' Any other selection, including Nothing, switches to "Position".
      WorkPlace = "Position"
    End If
  End Sub

  Private Sub ModelPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements IController.ModelPropertyChanged
    firePropertyChanged(sender, e)
  End Sub


  Protected Sub firePropertyChanged(ByVal propertyName As String)
    ' Not gated by Enabled, and the name is prefixed with the type name, e.g.
    ' "ViewController.Clear".
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, propertyName)))
  End Sub

  Protected Sub firePropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    ' While disabled, model and controller notifications are dropped, not queued.
    If Enabled Then
      RaiseEvent PropertyChanged(sender, e)
    End If
  End Sub
  Protected Sub fireWorkPlaceChanged()
    RaiseEvent WorkPlaceChanged(Me, EventArgs.Empty)
  End Sub
  ''' <summary>
  ''' Ein Event das eine weitere UI für die Positions-Änderung auslöst
  ''' </summary>
  Public Event PositionChangeDialogRequested As EventHandler(Of PositionChangeEventArgs) Implements IViewController.PositionChangeDialogRequested
  ''' <summary>
  ''' Position ändern?
  ''' </summary>
  ''' <param name="orginal">Ursprünglicher Daten</param>
  ''' <param name="current">Augenblickliche Daten</param>
  Public Function doPositionChange(ByVal orginal As IPosition, ByVal current As IPosition) As Boolean
    If Not current Is Nothing Then
      Dim positionChangeResult As PositionChangeEventArgs = getPositionChangeResult(current.Name)
      ' Any answer other than Cancel lets the change proceed.
      Return positionChangeResult.Result <> EPositionChangeEventResult.CancelChanging
    End If
    Return False
  End Function
  ''' <summary>
  ''' Holt das Ergebnis des Dialog, ob die Position geändert werden soll
  ''' </summary>
  ''' <param name="positionName">Aktueller Name</param>
  Private Function getPositionChangeResult(ByVal positionName As String) As PositionChangeEventArgs
    Dim enevtArg As New PositionChangeEventArgs
    RaiseEvent PositionChangeDialogRequested(Me, enevtArg)
    Return enevtArg
  End Function


  ''' <summary>
  ''' Returns False without a model, True when there is no original buffer or it equals Model,
  ''' otherwise the dialog's answer.
  ''' </summary>
  Public Function CommitModelChanges() As Boolean Implements IViewController.CommitModelChanges
    If Object.ReferenceEquals(Me.Model, Nothing) Then Return False
    Dim isEqual = True
    If Not Me.m_orginalPositionBuffer Is Nothing Then
      isEqual = Me.m_orginalPositionBuffer.Equals(TryCast(Me.Model, IPosition))
    End If
    If Not isEqual Then
      ' Selection handlers are detached while the dialog runs, so selection events raised
      ' meanwhile do not re-enter this check; they are reattached whatever the answer.
      RemoveHandler Me.m_dataControler.SelectedElementChanging, AddressOf DataSelectedElementChanging
      RemoveHandler Me.m_dataControler.SelectedElementChanged, AddressOf DataSelectedElementChanged
      isEqual = doPositionChange(Me.m_orginalPositionBuffer, TryCast(Me.Model, IPosition))
      AddHandler Me.m_dataControler.SelectedElementChanging, AddressOf DataSelectedElementChanging
      AddHandler Me.m_dataControler.SelectedElementChanged, AddressOf DataSelectedElementChanged
    End If
    Return isEqual
  End Function

  Private ReadOnly m_loadModelCommand As New LoadFileCommand
  Private ReadOnly m_saveModelCommand As New SaveFileCommand
  Private ReadOnly m_newModelCommand As New CreateNewDataCommand

#End Region

#Region "Declaration"
  Private m_AttachViews As New List(Of IView)
  Private m_orginalPositionBuffer As IPosition = Nothing
#End Region
End Class
#End Region
