' Lets the user edit one numeric geometry value of the current position, reaching the target
' through reflection. Init maps an ID to an owner object and property name, reads the current
' value in the graphic's linear unit and formats it for GetCaption, GetValue and GetUnitSymbol.
' SetValue parses the user's text and writes it back in that same unit. Init and SetValue share
' _CurrentUnit, _CurrentUnitObject and _CurrentMeasurementUnitPropertyInfo, so SetValue must
' follow an Init. The position arrives through ModelPropertyChanged and must be set before Init
' runs.
Imports FentaVan.ViewGraphic
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Setting
Imports ProFi.Contracts
Imports ProFi.Project


Public Class HDB2DEditController

    Implements IEditController
    Implements IView

    Private _Caption As String = String.Empty
    Private _Value As String = String.Empty
    Private _HasError As Boolean = False
    Private _Message As String = String.Empty
    Private _UnitSymbol As String = String.Empty

    Private _ViewController As ProFi.Contracts.IViewController

    ''' <summary>
    ''' Assigned only in ModelPropertyChanged; Init dereferences it without a check, so it stays
    ''' Nothing until the model has been announced.
    ''' </summary>
    Private _locPosition As HDBPosition
    Private _locAppMeasureUnit As AppMeasureUnit

    Private _CurrentUnit As MeasurementUnit
    ''' <summary>
    ''' Chosen by Init; SetValue writes only while it is not Nothing and clears it after a
    ''' successful write.
    ''' </summary>
    Private _CurrentMeasurementUnitPropertyInfo As System.Reflection.PropertyInfo = Nothing
    ''' <summary>
    ''' Owner instance on which the selected property is read and written.
    ''' </summary>
    Private _CurrentUnitObject As Object = Nothing

#Region "Singleton"
    ''' <summary>
    ''' Serializes the lazy creation in GetInstance so concurrent first calls still share one
    ''' instance.
    ''' </summary>
    Private Shared locMutex As New System.Threading.Mutex
    Private Shared locEditController As HDB2DEditController
    ''' <summary>
    ''' New is public, so code that bypasses this method gets a separate instance with its own
    ''' state.
    ''' </summary>
    Friend Shared Function GetInstance() As HDB2DEditController
        locMutex.WaitOne()
        Try
            If locEditController Is Nothing Then
                locEditController = New HDB2DEditController()
            End If
        Finally
            locMutex.ReleaseMutex()
        End Try
        Return locEditController
    End Function
#End Region

    Public Sub New()
        _ViewController = CType(ProFi.Project.ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IViewController)), ProFi.Contracts.IViewController)
        ' Registers this instance as an IView; ModelPropertyChanged is the IView member through
        ' which model changes arrive.
        CType(_ViewController, IController).Attach(Me)
        _locAppMeasureUnit = ProFi.Project.ApplicationServices.GetInstance.GetService(Of AppMeasureUnit)()
    End Sub

    Public Function GetCaption() As String Implements IEditController.GetCaption
        Return _Caption
    End Function

    Public Function GetValue() As String Implements IEditController.GetValue
        Return _Value
    End Function

    Public ReadOnly Property HasError As Boolean Implements IEditController.HasError
        Get
            Return _HasError
        End Get
    End Property

    Public ReadOnly Property Message As String Implements IEditController.Message
        Get
            Return _Message
        End Get
    End Property

    Public Function SetValue(value As String) As Boolean Implements IEditController.SetValue
        Dim locDouble As Double
        ' Parsed with the current culture's number format, so the decimal separator the user types
        ' must match it.
        If Double.TryParse(value, locDouble) Then
            ' If Init matched no property, for example an unknown ID, the text is still accepted
            ' and True is returned with nothing written.
            If _CurrentMeasurementUnitPropertyInfo IsNot Nothing Then
                ' Targets come in two shapes: a measurement object whose Value is indexed by unit,
                ' or a Double property that takes the unit as its index argument.
                If GetType(IMeasurementProperty(Of Linear)).IsAssignableFrom(_CurrentMeasurementUnitPropertyInfo.PropertyType) Then
                    CType(_CurrentMeasurementUnitPropertyInfo.GetValue(_CurrentUnitObject, Nothing), IMeasurementProperty(Of Linear)).Value(_CurrentUnit) = locDouble
                Else
                    ' The index array {_CurrentUnit} makes the property store the number as given
                    ' in the displayed unit.
                    _CurrentMeasurementUnitPropertyInfo.SetValue(_CurrentUnitObject, locDouble, {_CurrentUnit})
                End If
            End If
            _Message = String.Empty
            _HasError = False
            ' Clearing the target stops a second SetValue without a new Init from writing again.
            _CurrentMeasurementUnitPropertyInfo = Nothing
            Return True
        Else
            ' The target is kept on failure, so the user can correct the text and retry.
            _Message = "Falsches Zahlenformat"
            _HasError = True
            Return False
        End If
    End Function

    Public Function GetUnitSymbol() As String Implements IEditController.GetUnitSymbol
        Return _UnitSymbol
    End Function

    ''' <summary>
    ''' Tag is not used; only ID chooses the edited value, and an unmatched ID leaves caption and
    ''' value from the previous call.
    ''' </summary>
    Public Sub Init(ID As String, Tag As Object) Implements IEditController.Init
        ' Read on each Init, so a changed graphic unit applies from the next edit.
        _CurrentUnit = HDB2DMeasurementController.GetInstance.LinearUnit
        _CurrentUnitObject = Nothing
        _CurrentMeasurementUnitPropertyInfo = Nothing
        _UnitSymbol = _CurrentUnit.Symbol
        Select Case ID
            Case "b"
                _Caption = "b ="
                _CurrentUnitObject = _locPosition.Geometry.Column
                ' When UnitCase equals 9, the b and a entries swap the property they edit; with
                ' any other value each edits its own name.
                If _locPosition.Common.UnitCase = 9 Then
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("a")
                Else
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("b")
                End If
            Case "a"
                _Caption = "a ="
                _CurrentUnitObject = _locPosition.Geometry.Column
                If _locPosition.Common.UnitCase = 9 Then
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("b")
                Else
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("a")
                End If
            Case "c"
                _Caption = "c ="
                _CurrentUnitObject = _locPosition.Geometry.Column
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("c")
            Case "e"
                _Caption = "e ="
                _CurrentUnitObject = _locPosition.Geometry.Column
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("e")
            ' Entry d edits the same Column property as a does when UnitCase is not 9.
            Case "d"
                _Caption = "d ="
                _CurrentUnitObject = _locPosition.Geometry.Column
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("a")
            Case "dmX"
                _Caption = "dm ="
                ' Reached through the IBasePosition view of the position; Lx and Ly below use the
                ' position's own Geometry.Slab instead.
                _CurrentUnitObject = CType(_locPosition, ProFi.Contracts.IBasePosition).Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("dm")
            Case "dmY"
                _Caption = "dmY ="
                _CurrentUnitObject = CType(_locPosition, ProFi.Contracts.IBasePosition).Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("DmY")
            Case "T"
                _Caption = "t ="
                ' T and beff read from GeometryS rather than Geometry.
                _CurrentUnitObject = _locPosition.GeometryS.Support
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("T")
            Case "beff"
                _Caption = "Beff ="
                _CurrentUnitObject = _locPosition.GeometryS.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("Beff")
            Case "h"
                _Caption = "h ="
                _CurrentUnitObject = CType(_locPosition, ProFi.Contracts.IBasePosition).Geometry.Slab
                ' The property name's casing depends on which slab interface the object
                ' implements; with neither, no target is set and the value is not refreshed.
                If GetType(ProFi.Contracts.ISlab).IsAssignableFrom(_CurrentUnitObject.GetType) Then
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("h")
                ElseIf GetType(ProFi.Contracts.HDBS.ISlab).IsAssignableFrom(_CurrentUnitObject.GetType) Then
                    _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("H")
                End If
            Case "co"
                _Caption = "co ="
                _CurrentUnitObject = CType(_locPosition, ProFi.Contracts.IBasePosition).Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("Co")
            Case "cu"
                _Caption = "cu ="
                _CurrentUnitObject = CType(_locPosition, ProFi.Contracts.IBasePosition).Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("Cu")
            Case "Lx"
                _Caption = "Lx ="
                _CurrentUnitObject = _locPosition.Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("SingleFoundationLX")
            Case "Ly"
                _Caption = "Ly ="
                _CurrentUnitObject = _locPosition.Geometry.Slab
                _CurrentMeasurementUnitPropertyInfo = _CurrentUnitObject.GetType.GetProperty("SingleFoundationLY")
        End Select

        If _CurrentMeasurementUnitPropertyInfo IsNot Nothing Then
            ' The value is read in the same shape SetValue writes it and formatted with the
            ' application's format for this unit.
            If GetType(IMeasurementProperty(Of Linear)).IsAssignableFrom(_CurrentMeasurementUnitPropertyInfo.PropertyType) Then
                Dim locFormat As String = _locAppMeasureUnit.Format(_CurrentUnit)
                Dim locIMeasurementProperty As IMeasurementProperty(Of Linear) = _CurrentMeasurementUnitPropertyInfo.GetValue(_CurrentUnitObject, Nothing)
                _Value = locIMeasurementProperty.Value(_CurrentUnit).ToString(locFormat)
                _UnitSymbol = _CurrentUnit.Symbol
            Else
                ' The indexed getter returns the stored value already expressed in _CurrentUnit.
                Dim locValue As Double = _CurrentMeasurementUnitPropertyInfo.GetValue(_CurrentUnitObject, {_CurrentUnit})
                Dim locFormat As String = _locAppMeasureUnit.Format(_CurrentUnit)
                _Value = locValue.ToString(locFormat)
                _UnitSymbol = _CurrentUnit.Symbol
            End If
        End If

    End Sub

    Public Sub ModelPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements IView.ModelPropertyChanged
        ' Every property name other than IModel is ignored.
        Select Case e.PropertyName
            Case "IModel"
                _locPosition = _ViewController.Model
        End Select
    End Sub

End Class
