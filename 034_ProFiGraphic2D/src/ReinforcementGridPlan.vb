' Shows the results of the reinforcement grid service as one ReinforcementBarPlan per bar. Init
' stores the position and builds the bars. Modify and the service's change event rebuild them from
' the latest results, while the transparency event updates the alpha of the existing bars without
' rebuilding them. Event handlers are attached only when withEventHandling is True, and Dispose
' detaches them under the same condition.
Imports ProFi.Contracts
Imports ProFi.Project
Imports System.Drawing

Public Class ReinforcementGridPlan : Inherits ProFi.Graphic2D.AGraphicItem

  Private _position As HDBPosition
  Private _reinforcementGridService As IReinforcementGridService = Nothing
  Private _offSet As New PointF(0.0F, 0.0F)
  ''' <summary>
  ''' The starting transparency is read from the GraphicOptions settings, defaulting to 120 when no
  ''' value is stored, and is given to every bar created later.
  ''' </summary>
  Private _alpha As Integer = CInt(SellaVia.Setting.GetValue("GraphicOptions", "ReinforcementGridAlpha", 120))

  ''' <summary>
  ''' In ReinforcementGridViewControl soll sich aus versehen nichts bewegen können
  ''' </summary>
  ''' <remarks></remarks>
  Private m_withEventHandling As Boolean

  Public Sub New(ByVal viewport As FentaVan.ViewGraphic.vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)

    MyBase.New(viewport, serviceContainer)
    m_withEventHandling = withEventHandling
    _reinforcementGridService = serviceContainer.GetService(Of IReinforcementGridService)()
    ' Without event handling, the picture changes only through Init or Modify.
    If m_withEventHandling AndAlso Not _reinforcementGridService Is Nothing Then
      AddHandler _reinforcementGridService.PropertyChanged, AddressOf _reinforcementGridService_ResultsChanged

      AddHandler _reinforcementGridService.TransparencyValueChanged, AddressOf _reinforcementGridService_TransparencyValueChanged

    End If
  End Sub

  Public Sub Dispose()
    If m_withEventHandling AndAlso Not _reinforcementGridService Is Nothing Then
      RemoveHandler _reinforcementGridService.PropertyChanged, AddressOf _reinforcementGridService_ResultsChanged

      RemoveHandler _reinforcementGridService.TransparencyValueChanged, AddressOf _reinforcementGridService_TransparencyValueChanged

    End If
  End Sub


  Public Property OffSet() As PointF
    Get
      Return _offSet
    End Get
    Set(ByVal Value As PointF)
      ' The offset is copied into each bar when the bar is built, so a new value shows only after
      ' the grid is rebuilt.
      _offSet = Value
    End Set
  End Property

  Public Overrides Sub Init(ByRef position As ProFi.Project.HDBPosition)

    Me._position = position
    SetReinforcementGrid()

  End Sub

  Public Overrides Sub InitPrinting(ByVal specification As String)

  End Sub

  Public Overrides Sub Modify(ByVal changedProperty As String)
    SetReinforcementGrid()

  End Sub

  Public Overrides Sub Clear()
    MyBase.Clear()
    ' Clear also returns the offset to the origin.
    _offSet.X = 0
    _offSet.Y = 0
  End Sub

  Private Sub SetReinforcementGrid()
    ' Old bars are removed first in every case, so if the service is missing nothing is drawn.
    MyBase.Clear()
    If Not _reinforcementGridService Is Nothing Then

      Dim result As IReinforcementGridResults
      result = _reinforcementGridService.ReinforcementGridResults
      ' Because Or is used, both layer counts are evaluated, and the grid is drawn if either list
      ' has bars.
      If Not result Is Nothing AndAlso (result.LowerReinforcementLayer.Count <> 0 Or result.UpperReinforcementLayer.Count <> 0) Then

        ' Upper layers are added before lower layers.
        For Each layer As List(Of IReinforcementBar) In result.UpperReinforcementLayer
          DrawBars(layer)
        Next

        For Each layer As List(Of IReinforcementBar) In result.LowerReinforcementLayer
          DrawBars(layer)
        Next
        Viewport.Refresh()
        Me.SetBounds()
      Else
        ' With no results the picture is reset and still refreshed, so bars drawn earlier
        ' disappear from the view.
        Me.Reset()
        Viewport.Refresh()
        Me.SetBounds()
      End If
    End If

  End Sub
  Private Sub DrawBars(ByVal layer As List(Of IReinforcementBar))
    For Each bar As IReinforcementBar In layer
      Dim abar As ReinforcementBarPlan = New ReinforcementBarPlan(bar, _alpha, Viewport, OffSet)
      Me.Add(abar)
    Next
  End Sub


  '' Handle Position propertyChanged Event from Reinforcement Grid Service
  Private Sub _reinforcementGridService_ResultsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    MyBase.Clear()
    SetReinforcementGrid()
  End Sub

  ' Handle TransparencyValueChanged from Reinforcement Grid Service
  Private Sub _reinforcementGridService_TransparencyValueChanged(ByVal sender As Object, ByVal alpha As Integer)
    _alpha = alpha
    ' Every item in the collection is cast to ReinforcementBarPlan, so only bars added by DrawBars
    ' may be in it.
    For Each bar As ReinforcementBarPlan In Me.Collection
      bar.Alpa = _alpha
    Next
    Viewport.Refresh()
  End Sub

End Class
