' Provides a 2D view window, built on a base view-edit form, for displaying and editing stud rails
' in a picture. It registers itself with the picture's viewport as mouse-over and mouse-click
' observer. Hovering shows a rail's marking as a tooltip, and right-clicking opens a copy, insert
' and delete menu that calls the arrangement service. Visibility toggles are written to a
' visibility controller, whose PropertyChanged event keeps the toolbar check marks in sync. The
' linear display unit lives in a measurement controller singleton; its symbol is shown in the
' status bar and its changes are re-raised as this form's PropertyChanged. While a distance
' measurement runs, the arrangement service is frozen, and its earlier frozen state is restored
' afterwards.
Imports FentaVan.ViewGraphic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement
Imports FentaVan.Extensions

Public Class frmHDBViewEdit
    Inherits frmViewEdit2D
    Implements IMouseOverObserver
    Implements IMouseClickObserver
    Implements IGraphic2D

    ''' <summary>
    ''' Raised only through OnPropertyChanged, which runs when the measurement controller reports a
    ''' change.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements IGraphic2D.PropertyChanged

#Region "Feldvariablen"
    ''' <summary>
    ''' Taken from the Graphic2D given to the constructor. Its PropertyChanged event re-syncs the
    ''' toolbar, so a visibility change made elsewhere also shows here.
    ''' </summary>
    Private VisibilityController As HDB2DGraphicController = Nothing
    ''' <summary>
    ''' One shared instance from GetInstance, so a unit chosen in this window also applies wherever
    ''' else the singleton is used.
    ''' </summary>
    Private MeasurementController As HDB2DMeasurementController = HDB2DMeasurementController.GetInstance
    Private _CCS As CoordinateSystem = New CoordinateSystem(New Point(10, 10), New Point(50, 50), 2, "y", "x")
    ''' <summary>
    ''' Created on the first composite click and reused after that; replaced only when Display
    ''' throws.
    ''' </summary>
    Private wComposite As CompositeView
    ''' <summary>
    ''' Holds the ViewBox's own context menu while the edit menu is open, so
    ''' EditContextMenuStrip_Closed can put it back.
    ''' </summary>
    Private _OldContextMenu As ContextMenuStrip
    ''' <summary>
    ''' The Tag of the object last right-clicked, expected to be an IStudRail. It is the target of
    ''' copy, insert and delete, and it is not cleared when the menu closes.
    ''' </summary>
    Private _SelectedPictureElement As IStudRail = Nothing
    ''' <summary>
    ''' Acts as the clipboard for insert; the Insert menu item is enabled only while this is set.
    ''' </summary>
    Private _CopyStudRail As IStudRail = Nothing
    ''' <summary>
    ''' Resolved in Load, so it stays Nothing before the form loads or when no such service is
    ''' registered.
    ''' </summary>
    Private _ArrangementService As IArrangementService = Nothing
    Private _ReinforcementGridService As IReinforcementGridService = Nothing
    Private m_graphic2D As Graphic2D
    ''' <summary>
    ''' Saves the arrangement service's IsFrozen value when a measurement starts, so that
    ''' MeasureDistance_Stoped can restore it.
    ''' </summary>
    Private m_IsFrozen As Boolean = False
#End Region

#Region "Konstructor and destructor"
    ''' <summary>
    ''' Needs a graphic2d with a non-Nothing VisibilityController, because both controller events
    ''' are subscribed here.
    ''' </summary>
    Public Sub New(ByVal graphic2d As Graphic2D)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_graphic2D = graphic2d
        VisibilityController = graphic2d.VisibilityController
        AddHandler VisibilityController.PropertyChanged, AddressOf VisibilityController_PropertyChanged
        AddHandler MeasurementController.PropertyChanged, AddressOf GraphicMeasurement_PropertyChanged
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Moves the viewport observer registrations and the measurement event handlers from the old
    ''' picture to the new one. Assigning the same instance again does nothing. The new value is
    ''' used without a Nothing check, both for its viewport and for its context-menu provider.
    ''' </summary>
    Public Overloads Property Picture() As vp_Picture
        Get
            Return MyBase.Picture
        End Get
        Set(ByVal Value As vp_Picture)
            If Not Me.Picture Is Value Then
                ' Detaching must happen before the base assignment, because after it Me.Picture
                ' returns the new picture and the old viewport would keep calling this form.
                If Not MyBase.Picture Is Nothing Then
                    DirectCast(Me.Picture.Viewport, IMouseOverHandler).Detach(Me)
                    DirectCast(Me.Picture.Viewport, IMouseClickHandler).Detach(Me)
                End If
                If Not MyBase.Picture Is Nothing Then
                    RemoveHandler MyBase.Picture.MeasureDistance.Started, AddressOf MeasureDistance_Started
                    RemoveHandler MyBase.Picture.MeasureDistance.Stoped, AddressOf MeasureDistance_Stoped
                End If
                MyBase.Picture = Value
                DirectCast(Me.Picture.Viewport, IMouseOverHandler).Attach(Me)
                DirectCast(Me.Picture.Viewport, IMouseClickHandler).Attach(Me)
                If Not MyBase.Picture Is Nothing Then
                    AddHandler MyBase.Picture.MeasureDistance.Started, AddressOf MeasureDistance_Started
                    AddHandler MyBase.Picture.MeasureDistance.Stoped, AddressOf MeasureDistance_Stoped
                End If
                ' Lets the picture's context menu name files through this form's GetFileName.
                Me.Picture.ContextMenuProvider.GetFileName = AddressOf Me.GetFileName
            End If
        End Set
    End Property    
#End Region

#Region "Methods"
    ''' <summary>
    ''' Appends the visibility and tools strips after the strips already in the top panel, then
    ''' loads the toolbar state, the unit label and the services.
    ''' </summary>
    Private Sub frmHDBViewEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AutoFocus = False
        ShowCoverOnly = True
        ' Both strips are removed from the form first so that each one has a single parent when it
        ' is added to the top panel.
        Controls.Remove(VisibilityToolStrip)
        Controls.Remove(ToolsToolStrip)
        Dim p As Point = New Point(0, 0)
        ' Finds the right edge of the farthest strip and the largest top. For example, strips
        ' spanning 0–200 and 200–310 with tops 0 and 25 give p = (310, 25).
        For Each c As Control In ToolStripContainer1.TopToolStripPanel.Controls
            If TypeOf c Is ToolStrip Then
                If c.Left + c.Width > p.X Then
                    p.X = c.Left + c.Width
                End If
                If c.Top > p.Y Then
                    p.Y = c.Top
                End If
            End If
        Next
        VisibilityToolStrip.Left = p.X
        VisibilityToolStrip.Top = p.Y
        ToolStripContainer1.TopToolStripPanel.Controls.Add(VisibilityToolStrip)
        ' Places the tools strip directly right of the visibility strip; with p.X = 310 and a
        ' width of 150 it starts at x = 460.
        p.X = p.X + VisibilityToolStrip.Width
        ToolsToolStrip.Location = p
        ToolStripContainer1.TopToolStripPanel.Controls.Add(ToolsToolStrip)
        SetHDB2DVisibilityButtons()

        ToolStripStatusLabel1.Text = MeasurementController.LinearUnit.Symbol
        AddHandler Me.ToolStripStatusLabel1.MouseDown, AddressOf ToolStripStatusLabel1_MouseDown
        AddHandler Me.ViewBox.Paint, AddressOf paint_coordinateSystem

        ' Either service may be Nothing, and every later use checks for that.
        _ArrangementService = ApplicationServices.GetInstance().GetService(GetType(IArrangementService))

        _ReinforcementGridService = ApplicationServices.GetInstance().GetService(GetType(IReinforcementGridService))
        If _ReinforcementGridService IsNot Nothing Then
            ' The service is subscribed through INotifyPropertyChanged, so it is assumed to
            ' implement that interface.
            AddHandler CType(_ReinforcementGridService, INotifyPropertyChanged).PropertyChanged, AddressOf ReinforcementGridService_PropertyChanged
        End If
    End Sub

    ''' <summary>
    ''' Restores the value saved at start. Example: IsFrozen was False, Started forced True, and
    ''' this puts False back. Without a preceding start, the saved value is the field default False.
    ''' </summary>
    Private Sub MeasureDistance_Stoped(ByVal sender As Object, ByVal e As System.EventArgs)
        If _ArrangementService IsNot Nothing Then
            _ArrangementService.IsFrozen = m_IsFrozen
        End If
    End Sub

    ''' <summary>
    ''' Freezes the arrangement during the measurement and remembers the earlier state for
    ''' MeasureDistance_Stoped.
    ''' </summary>
    Private Sub MeasureDistance_Started(ByVal sender As Object, ByVal e As System.EventArgs)
        If _ArrangementService IsNot Nothing Then
            m_IsFrozen = _ArrangementService.IsFrozen
            _ArrangementService.IsFrozen = True
        End If
    End Sub

    ''' <summary>
    ''' If Display throws on the kept window, a new CompositeView is created and tried once; a
    ''' second exception propagates to the caller.
    ''' </summary>
    Private Sub CompositeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompositeToolStripButton.Click
        If wComposite Is Nothing Then
            wComposite = New CompositeView()
        End If
        Try
            wComposite.Display(m_graphic2D.Picture)
        Catch ex As Exception
            wComposite = New CompositeView()
            wComposite.Display(m_graphic2D.Picture)
        End Try
        wComposite.Activate()
    End Sub
    ''' <summary>
    ''' Empty space clears the tooltip and resets the hand cursor. An IEditable object gets the hand
    ''' cursor and leaves the tooltip unchanged. Any other object shows its Tag's marking.
    ''' </summary>
    Public Sub MouseOverChanged(ByVal sender As Object, ByVal e As MouseOverEventArgs) Implements IMouseOverObserver.MouseOverChanged
        If e.MouseOverObject Is Nothing Then
            ToolTip1.SetToolTip(Me.ViewBox, Nothing)
            If Me.ViewBox.Cursor = Cursors.Hand Then
                Me.ViewBox.Cursor = Cursors.Default
            End If
            Exit Sub
        End If
        If TypeOf e.MouseOverObject Is IEditable Then
            Me.ViewBox.Cursor = Cursors.Hand
            Exit Sub
        End If
        ' The Tag is expected to be an IStudRail or Nothing; Nothing leaves the previous tooltip
        ' in place.
        Dim position As IStudRail = e.MouseOverObject.Tag
        If Not position Is Nothing Then
            Me.ToolTip1.SetToolTip(Me.ViewBox, position.Marking)
        End If
    End Sub

    Private Sub VisibilityController_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        SetHDB2DVisibilityButtons()
    End Sub

    ''' <summary>
    ''' Copies the controller's flags into the check state of four toolbar buttons.
    ''' </summary>
    Private Sub SetHDB2DVisibilityButtons()
        PlanToolStripButton.Checked = VisibilityController.PlanVisibility
        CutToolStripButton.Checked = VisibilityController.CutVisibility
        ReinforcementGridToolStripButton.Checked = VisibilityController.ReinforcementGridVisibility
        CircleRingToolstripButton.Checked = VisibilityController.CircleRingVisibility
    End Sub

    ''' <summary>
    ''' Updates the unit symbol in the status bar and forwards the same property name as this form's
    ''' PropertyChanged.
    ''' </summary>
    Private Sub GraphicMeasurement_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ToolStripStatusLabel1.Text = MeasurementController.LinearUnit.Symbol
        OnPropertyChanged(e.PropertyName)
    End Sub

    ''' <summary>
    ''' Each button only flips a controller flag; the controller's PropertyChanged then updates the
    ''' check marks through SetHDB2DVisibilityButtons. The options button opens a dialog, and only
    ''' when the grid service exists.
    ''' </summary>
    Private Sub VisibilityToolStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles VisibilityToolStrip.ItemClicked

        If (e.ClickedItem Is PlanToolStripButton) Then
            VisibilityController.PlanVisibility = Not VisibilityController.PlanVisibility
        ElseIf (e.ClickedItem Is CutToolStripButton) Then
            VisibilityController.CutVisibility = Not VisibilityController.CutVisibility
        ElseIf (e.ClickedItem Is ReinforcementGridToolStripButton) Then
            VisibilityController.ReinforcementGridVisibility = Not VisibilityController.ReinforcementGridVisibility
        ElseIf (e.ClickedItem Is ReinforcementGridOptionsToolStripButton) Then
            Dim reinforcementGridService As IReinforcementGridService = _ReinforcementGridService
            If reinforcementGridService IsNot Nothing Then
                reinforcementGridService.ShowReinforcementGridOptionsDialog()
            End If
        ElseIf (e.ClickedItem Is PerimeterToolStripButton) Then
            VisibilityController.PerimeterVisibility = Not VisibilityController.PerimeterVisibility
        ElseIf (e.ClickedItem Is CircleRingToolstripButton) Then
            VisibilityController.CircleRingVisibility = Not VisibilityController.CircleRingVisibility
        End If
    End Sub

    ''' <summary>
    ''' Converts the click point from label coordinates to status-strip coordinates. For example, a
    ''' label at X = 120 clicked at e.X = 15 opens the menu at x = 135.
    ''' </summary>
    Private Sub ToolStripStatusLabel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            MeasureContextMenuStrip.Show(StatusStrip1, New Point(ToolStripStatusLabel1.Bounds.X + e.X, ToolStripStatusLabel1.Bounds.Y + e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the unit list each time the menu opens and checks the current unit. Index i matches
    ''' the new item because Clear runs first.
    ''' </summary>
    Private Sub MeasureContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MeasureContextMenuStrip.Opening
        Dim units As String() = Nothing
        units = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).GetUnitSymbols()
        MeasureContextMenuStrip.Items.Clear()
        For i As Integer = 0 To units.GetUpperBound(0)
            MeasureContextMenuStrip.Items.Add(New ToolStripMenuItem(units(i), Nothing, New EventHandler(AddressOf MeasureToolStripMenuItem_Click)))
            CType(MeasureContextMenuStrip.Items(i), ToolStripMenuItem).Checked = (units(i) = MeasurementController.LinearUnit.Symbol)
        Next
    End Sub

    ''' <summary>
    ''' Finds the unit whose symbol matches the clicked text. Setting it raises the controller's
    ''' PropertyChanged, which updates the status label. If symbols repeat, the last match wins.
    ''' </summary>
    Private Sub MeasureToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim units As MeasurementUnit() = Nothing
        Dim symbol As String = CType(sender, ToolStripMenuItem).Text
        units = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).GetUnits()
        For i As Integer = 0 To units.GetUpperBound(0)
            If units(i).Symbol = symbol Then
                MeasurementController.LinearUnit = units(i)
            End If
        Next
    End Sub

    Private Sub paint_coordinateSystem(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' The commands of this view (see Execute) can always run; the others are decided by the base view.
    ''' </summary>
    Public Overrides Function CanExecute(ByVal parameter As Object) As Boolean Implements IGraphic2D.CanExecute
        ' Returns False for Nothing before ToString is called on the parameter.
        If parameter Is Nothing Then Return False
        Select Case parameter.ToString
            Case "Cut", "Plan", "ReinforcementGrid", "ReinforcementGridOptions", "Perimeter", "CircleRing", "SetBaseTransformation",
                 "MirrorOn_X_Axis", "MirrorOn_Y_Axis", "Rotation_Plus90", "Rotation_Minus90", "BondReinforcement"
                Return True
        End Select
        Return MyBase.CanExecute(parameter)
    End Function

    ''' <summary>Diese Methode führt mehrere Befehle aus.</summary>
    ''' <param name="parameter">Das auszuführende Kommando</param>
    ''' <remarks>
    ''' Folgende Kommandos werden ausgeführt:
    ''' Cut: Umschalten der Sichtbarkeit der Schnitt-Position
    ''' Plan: Umschalten der Sichtbarkeit der Ansicht-Position
    '''  
    ''' </remarks>
    Public Overrides Sub Execute(ByVal parameter As Object) Implements IGraphic2D.Execute
        ' Toolbar commands go through PerformClick, so they take the same ItemClicked path as a
        ' user click, including the controller update.
        Select Case parameter.ToString
            Case "Cut"
                Me.CutToolStripButton.PerformClick()
            Case "Plan"
                Me.PlanToolStripButton.PerformClick()
            Case "ReinforcementGrid"
                Me.ReinforcementGridToolStripButton.PerformClick()
            Case "ReinforcementGridOptions"
                Me.ReinforcementGridOptionsToolStripButton.PerformClick()
            Case "Perimeter"
                Me.PerimeterToolStripButton.PerformClick()
            Case "CircleRing"
                Me.CircleRingToolstripButton.PerformClick()
            Case "SetBaseTransformation"
                ' The transformation members are delegates that may be Nothing, so each one is
                ' checked before it is invoked.
                If VisibilityController IsNot Nothing AndAlso VisibilityController.SetBaseTransformation IsNot Nothing Then
                    VisibilityController.SetBaseTransformation.Invoke()
                End If
            Case "MirrorOn_X_Axis"
                If VisibilityController IsNot Nothing AndAlso VisibilityController.MirrorOn_X_Axis IsNot Nothing Then
                    VisibilityController.MirrorOn_X_Axis.Invoke()
                End If
            Case "MirrorOn_Y_Axis"
                If VisibilityController IsNot Nothing AndAlso VisibilityController.MirrorOn_Y_Axis IsNot Nothing Then
                    VisibilityController.MirrorOn_Y_Axis.Invoke()
                End If
            Case "Rotation_Plus90" 'fine=1 degree, medium=10 degree, large=90 degree
                If VisibilityController IsNot Nothing AndAlso VisibilityController.MirrorOn_Y_Axis IsNot Nothing Then
                    ' The step depends on the modifier keys: Ctrl+Alt gives 1, Ctrl alone gives
                    ' 10, and any other combination gives 90. For example, holding only Ctrl
                    ' rotates by 10.
                    If (Control.ModifierKeys And Keys.Alt) > 0 AndAlso (Control.ModifierKeys And Keys.Control) > 0 Then
                        VisibilityController.Rotation.Invoke(1)
                    ElseIf (Control.ModifierKeys And Keys.Control) > 0 Then
                        VisibilityController.Rotation.Invoke(10)
                    Else
                        VisibilityController.Rotation.Invoke(90)
                    End If
                End If
            Case "Rotation_Minus90" 'fine=1 degree, medium=10 degree, large=90 degree
                If VisibilityController IsNot Nothing AndAlso VisibilityController.MirrorOn_Y_Axis IsNot Nothing Then
                    ' Same key mapping as Rotation_Plus90 with the sign reversed; Ctrl+Alt rotates
                    ' by -1.
                    If (Control.ModifierKeys And Keys.Alt) > 0 AndAlso (Control.ModifierKeys And Keys.Control) > 0 Then
                        VisibilityController.Rotation.Invoke(-1)
                    ElseIf (Control.ModifierKeys And Keys.Control) > 0 Then
                        VisibilityController.Rotation.Invoke(-10)
                    Else
                        VisibilityController.Rotation.Invoke(-90)
                    End If
                End If
            Case "BondReinforcement"
                If VisibilityController IsNot Nothing Then
                    ' This toggle has no toolbar button, so it is flipped directly on the
                    ' controller.
                    VisibilityController.BondReinforcementVisibility = Not VisibilityController.BondReinforcementVisibility
                End If
            Case Else
                ' Any command not listed falls through to the base view.
                MyBase.Execute(parameter)
        End Select
    End Sub

#End Region

#Region "IGraphic2D Members"
    ''' <summary>
    ''' Reads and writes the shared singleton's unit. A change here comes back through the
    ''' controller's PropertyChanged as this form's own PropertyChanged.
    ''' </summary>
    Public Property LinearUnit() As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear) Implements ProFi.Contracts.IGraphic2D.LinearUnit
        Get
            Return MeasurementController.LinearUnit
        End Get
        Set(ByVal Value As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear))
            MeasurementController.LinearUnit = Value
        End Set
    End Property

#End Region

#Region "IMouseClickObserver Members"
    Protected Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub MouseClick(ByVal sender As Object, ByVal e As MouseClickEventArgs) Implements IMouseClickObserver.MouseClick
        ' Both operands are evaluated because And does not short-circuit; the menu opens only for
        ' a right click on an object.
        If e.Button = System.Windows.Forms.MouseButtons.Right And Not e.MouseOverObject Is Nothing Then
            _OldContextMenu = ViewBox.ContextMenuStrip
            ' The ViewBox menu is detached so that only the edit menu appears for this click.
            ViewBox.ContextMenuStrip = Nothing
            _SelectedPictureElement = e.MouseOverObject.Tag

            EditContextMenuStrip.Show(ViewBox, New Point(ViewBox.Bounds.X + e.X, ViewBox.Bounds.Y + e.Y))
            ' A second Show is attempted when the first call leaves the menu hidden.
            If EditContextMenuStrip.Visible = False Then
                EditContextMenuStrip.Show(ViewBox, New Point(ViewBox.Bounds.X + e.X, ViewBox.Bounds.Y + e.Y))
            End If
        End If
    End Sub

#End Region

#Region "EditContextMenuStrip Events"
    Private Sub EditContextMenuStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles EditContextMenuStrip.Closed
        ' Puts back the menu saved in MouseClick, whichever item was chosen.
        ViewBox.ContextMenuStrip = _OldContextMenu
    End Sub

    Private Sub EditContextMenuStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles EditContextMenuStrip.ItemClicked
        If e.ClickedItem Is CopyToolStripMenuItem Then
            CopyStudRail()
        ElseIf e.ClickedItem Is InsertToolStripMenuItem Then
            InsertStudRail()
        ElseIf e.ClickedItem Is DeleteToolStripMenuItem Then
            RemoveStudRail()
        End If
    End Sub

    Private Sub RemoveStudRail()
        If _SelectedPictureElement Is Nothing Then Exit Sub

        ' The default button is No (Button2), so pressing Enter does not delete.
        If MessageBox.Show(My.Resources.WouldYouLikeToDeleteTheMarkedStudrail, My.Resources.Remove, System.Windows.Forms.MessageBoxButtons.YesNo,
            System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            ' The service is looked up again here rather than taken from the cached field.
            Dim arrangementService As IArrangementService = ApplicationServices.GetInstance.GetService(GetType(IArrangementService))
            If arrangementService IsNot Nothing Then
                arrangementService.RemoveStudRail(_SelectedPictureElement)
            End If
        End If
    End Sub

    Private Sub CopyStudRail()
        If _SelectedPictureElement IsNot Nothing Then
            ' The result of Clone is kept as the paste source until the next copy replaces it.
            _CopyStudRail = _SelectedPictureElement.Clone()
        End If
    End Sub

    Private Sub InsertStudRail()
        If _SelectedPictureElement IsNot Nothing Then
            Dim arrangementService As IArrangementService = ApplicationServices.GetInstance.GetService(GetType(IArrangementService))
            If arrangementService IsNot Nothing Then
                ' Inserts the copied rail relative to the selected rail. The menu disables this
                ' while _CopyStudRail is Nothing.
                arrangementService.InsertStudRail(_CopyStudRail, _SelectedPictureElement)
            End If
        End If
    End Sub

    Private Sub EditContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditContextMenuStrip.Opening
        ' Reapplies the resource texts to the three items on every opening, then enables Insert
        ' only when a copy exists.
        Dim resource As New System.ComponentModel.ComponentResourceManager(GetType(frmHDBViewEdit))
        resource.ApplyResources(CopyToolStripMenuItem, "CopyToolStripMenuItem")
        resource.ApplyResources(InsertToolStripMenuItem, "InsertToolStripMenuItem")
        resource.ApplyResources(DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        InsertToolStripMenuItem.Enabled = (_CopyStudRail IsNot Nothing)
    End Sub


#End Region

    Protected Overrides Function GetFileName() As String
        Dim fileName As String
        ' Builds the name from the view controller's model, which is expected to be an
        ' HDBPosition. For example, position 12 gives "Position 12", and without a view controller
        ' the name is just "Position".
        Dim viewController As ProFi.Contracts.IViewController = ProFi.Project.ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IViewController))
        If viewController IsNot Nothing Then
            Dim pos As HDBPosition = viewController.Model
            fileName = String.Format("Position {0}", pos.Position)
        Else
            fileName = "Position"
        End If
        Return fileName
    End Function

    Private Sub ReinforcementGridService_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' Mirrors the service's 2D grid visibility into the controller; other property names are
        ' ignored.
        Select Case e.PropertyName
            Case "Reinforcement2DVisble"
                VisibilityController.ReinforcementGridVisibility = _ReinforcementGridService.Reinforcement2DVisble
        End Select
    End Sub
End Class
