' Discovers the design-code types in its own assembly at construction, keeps them sorted by their
' attribute's Range, and holds one of them as the current code. When the application signals that
' loading has finished, the class fetches the view controller, measurement and options services,
' picks the stored code or the first enabled one, applies it through SetCodeAsString and writes
' its ID into the model. Setting Code raises DesignCodeChanged, saves the ID to settings, updates
' the measurement units, and makes sure the slab's concrete name belongs to the new code.
' HDBDesignCodeAttribute supplies the Indicate, Range and Enabled values that discovery reads.
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts

<ServiceAttribute>
<Serializable()>
Public Class HDBDesignCode
    Implements IDesignCodeService


    Public Event DesignCodeChanged As DesignCodeChangedHandler Implements IDesignCodeService.DesignCodeChanged
    ''' <summary>
    ''' Filled only by loadDesignCodes in the constructor and kept in ascending Range order;
    ''' AvailableCodes returns this same list instance.
    ''' </summary>
    Private mAvailableCodes As New List(Of IDesignCode)
    Private mCode As IDesignCode = Nothing
    ''' <summary>
    ''' Assigned only in OnApplicationServiceLoadFinished; SetDefaultDesignCode reapplies it later.
    ''' </summary>
    Private mSettingCode As String
    Private m_viewController As IViewController
    Private m_measurementService As AppMeasureUnit
    Private m_optionService As IOptionsService
    Private disposedValue As Boolean = False

    Public Sub New()
        loadDesignCodes()
    End Sub

    ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType.Name
        End Get
    End Property

    ReadOnly Property AvailableCodes As List(Of IDesignCode) Implements IDesignCodeService.AvailableCodes
        Get
            Return mAvailableCodes
        End Get
    End Property

    Property Code As IDesignCode Implements IDesignCodeService.Code
        Get
            Return mCode
        End Get
        Set(value As IDesignCode)
            ' The comparison is by reference, so assigning the current instance again raises no
            ' event and writes no setting.
            If mCode IsNot value Then
                mCode = value
                ' Handlers run before the units are updated, so they see the new Code with the
                ' previous units.
                OnDesignCodeChanged()
                ' The cast needs a DesignCode instance and sits outside the Try, so a failed cast
                ' propagates to the caller.
                Dim newCode = CType(mCode, DesignCode)
                ' Any exception while setting units is traced and not rethrown, so the concrete
                ' check below still runs.
                Try
                    ' This branch runs only during load completion: each unit is read from the
                    ' saved "MeasurementUnit" settings, falling back to the code's own symbol.
                    ' FirstOrDefault yields Nothing if no unit has that symbol.
                    If m_IsApplicationServiceLoadFinished Then
                        m_measurementService.MainLinearUnit = _
                            MeasurementUnit(Of Linear).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "MainLinearUnit", newCode.MainLinearUnit.Symbol)).FirstOrDefault
                        m_measurementService.SlabLinearUnit = _
                            MeasurementUnit(Of Linear).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "SlabLinearUnit", newCode.SlabLinearUnit.Symbol)).FirstOrDefault
                        m_measurementService.AsSurfaceUnit = _
                            MeasurementUnit(Of Surface).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "AsSurfaceUnit", newCode.AsSurfaceUnit.Symbol)).FirstOrDefault
                        m_measurementService.MaterialDistributedloadUnit = _
                            MeasurementUnit(Of Distributedload).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "MaterialDistributedloadUnit", newCode.MaterialDistributedLoadUnit.Symbol)).FirstOrDefault
                        m_measurementService.PointloadUnit = _
                            MeasurementUnit(Of Pointload).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "PointloadUnit", newCode.PointloadUnit.Symbol)).FirstOrDefault
                        m_measurementService.PointmomentUnit = _
                            MeasurementUnit(Of PointMoment).GetUnits.Where(Function(n) n.Symbol = Setting.GetValue(Of String)("MeasurementUnit", "PointmomentUnit", newCode.PointmomentUnit.Symbol)).FirstOrDefault
                    Else
                        ' After loading, the flag is false again, so later code switches overwrite
                        ' the units only when this option is on.
                        If m_optionService.SetMeasurementsOnDesignCodeChange.Value Then
                            m_measurementService.MainLinearUnit = newCode.MainLinearUnit
                            m_measurementService.SlabLinearUnit = newCode.SlabLinearUnit
                            m_measurementService.AsSurfaceUnit = newCode.AsSurfaceUnit
                            m_measurementService.MaterialDistributedloadUnit = newCode.MaterialDistributedLoadUnit
                            m_measurementService.PointloadUnit = newCode.PointloadUnit
                            m_measurementService.PointmomentUnit = newCode.PointmomentUnit
                        End If
                    End If
                Catch ex As Exception
                    Trace.WriteLine(ex.ToString, "DesignCode")

                End Try

                ' Concrete names are compared with spaces removed, so "C 30" matches "C30". If the
                ' slab has no concrete, or no name matches, the code's first concrete is assigned.
                Dim model = CType(m_viewController.Model, HDBPosition)
                If model IsNot Nothing Then
                    Dim bFound = False
                    For i As Integer = 0 To newCode.Concrete.Count - 1
                        If model.Geometry.Slab.Concrete IsNot Nothing AndAlso newCode.Concrete(i).Name.Replace(" ", "") = model.Geometry.Slab.Concrete.Replace(" ", "") Then
                            bFound = True
                            Exit For
                        End If
                    Next

                    If Not bFound Then
                        model.Geometry.Slab.Concrete = newCode.Concrete(0).Name
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only while OnApplicationServiceLoadFinished runs, which steers the Code setter to the
    ''' settings branch.
    ''' </summary>
    Private m_IsApplicationServiceLoadFinished As Boolean = False
    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
        m_IsApplicationServiceLoadFinished = True
        m_viewController = sender.GetService(Of IViewController)
        m_measurementService = sender.GetService(Of AppMeasureUnit)
        m_optionService = sender.GetService(Of IOptionsService)
        mSettingCode = Setting.GetValue(Of String)("Calculation", "DesignCode", "ETAD")
        ' If the stored ID is unknown or its code is disabled, the first enabled code in Range
        ' order is used. First throws if no code is enabled.
        If mAvailableCodes.OfType(Of DesignCode).Where(Function(n) n.ID = mSettingCode And n.Enabled).FirstOrDefault Is Nothing Then
            mSettingCode = mAvailableCodes.OfType(Of DesignCode).Where(Function(n) n.Enabled).First.ID
        End If
        ' Runs the Code setter while the flag is still true.
        SetCodeAsString(mSettingCode)
        Dim m = CType(m_viewController.Model, HDBPosition)
        Dim b = m_viewController.Enabled
        ' The controller is disabled while the ID is written into the model, and its previous
        ' Enabled value is restored afterwards.
        m_viewController.Enabled = False
        m.Common.DesignCode = mCode.ID
        m_viewController.Enabled = b
        ' Later changes to Code take the options branch in the setter.
        m_IsApplicationServiceLoadFinished = False
    End Sub

    ''' <summary>
    ''' Sets the actual Designcode to newCode.
    ''' </summary>
    ''' <param name="newCode">Should be one of the codes listed in <see cref="AvailableCodes"/></param>
    ''' <remarks>If the code isn't listed in <see cref="AvailableCodes"/> it is set to the first Code within this list.</remarks>    
    Public Sub SetCodeAsString(ByVal newCode As String) Implements IDesignCodeService.SetCodeAsString
        ' Uses a linear search by ID. An unknown ID falls back to the first entry, which has the
        ' lowest Range and may be disabled. An empty list throws.
        For iIndex As Integer = 0 To mAvailableCodes.Count - 1
            If mAvailableCodes.Item(iIndex).ID = newCode Then
                Code = mAvailableCodes.Item(iIndex)
                Exit Sub
            End If
        Next
        If mAvailableCodes.Count > 0 Then
            Code = mAvailableCodes.Item(0)
        Else
            Throw New Exception(String.Format("Code ""{0}"" not in List", newCode))
        End If
    End Sub

    ''' <summary>
    ''' The ID saved under Calculation/DesignCode is the value OnApplicationServiceLoadFinished
    ''' reads on the next load.
    ''' </summary>
    Protected Sub OnDesignCodeChanged()
        RaiseEvent DesignCodeChanged(Me, EventArgs.Empty)
        Trace.WriteLine("DesignCodeChanged", "DesignCode")
        Setting.SetValue("Calculation", "DesignCode", Code.ID)
    End Sub

    ''' <summary>
    ''' Reapplies the ID chosen at load time and writes it to the model, without the Enabled toggle
    ''' used during loading.
    ''' </summary>
    Public Sub SetDefaultDesignCode()
        If mSettingCode.Length > 0 Then
            SetCodeAsString(mSettingCode)
            Dim m = CType(m_viewController.Model, HDBPosition)
            m.Common.DesignCode = mCode.ID
        End If
    End Sub

    ''' <summary>
    ''' Keeps each type in this assembly that has an interface named like IDesignCode and a
    ''' HDBDesignCodeAttribute with Indicate set. Each is created through its parameterless
    ''' constructor. An insertion sort places each new instance before the first listed entry whose
    ''' Range is equal or higher. For example, with ranges 1 and 3 listed, a 2 goes to index 1 and a
    ''' 5 is appended. Among equal ranges, later-found types come first.
    ''' </summary>
    Private Sub loadDesignCodes()
        For Each t In GetType(HDBDesignCode).Assembly.GetTypes
            If t.GetInterface(GetType(IDesignCode).Name) IsNot Nothing Then
                Dim attribs = t.GetCustomAttributes(GetType(HDBDesignCodeAttribute), False)
                If attribs.Length > 0 Then
                    Dim attrib As HDBDesignCodeAttribute = attribs(0)
                    If attrib.Indicate Then
                        Dim o = CType(Activator.CreateInstance(t), IHDBDesignCode)
                        If mAvailableCodes.Count = 0 Then
                            mAvailableCodes.Add(o)
                        Else
                            For i As Integer = 0 To mAvailableCodes.Count - 1
                                ' Every listed entry was added through this attribute, so the
                                ' search below always finds it.
                                attribs = mAvailableCodes.Item(i).GetType.GetCustomAttributes(False)
                                Dim prevAttribute As HDBDesignCodeAttribute = Nothing
                                For iAt As Integer = 0 To attribs.Length - 1
                                    If TypeOf attribs(iAt) Is HDBDesignCodeAttribute Then
                                        prevAttribute = attribs(iAt)
                                        Exit For
                                    End If
                                Next

                                If attrib.Range <= prevAttribute.Range Then
                                    mAvailableCodes.Insert(i, o)
                                    Exit For
                                End If
                            Next
                            If Not mAvailableCodes.Contains(o) Then
                                mAvailableCodes.Add(o)
                            End If
                        End If
                        ' Enabled is copied after insertion, so disabled codes are still listed
                        ' and sorted.
                        o.Enabled = attrib.Enabled
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Returns Nothing for an unknown ID, unlike SetCodeAsString, which falls back to the first
    ''' code.
    ''' </summary>
    ReadOnly Property Item(ByVal designCode As String) As IHDBDesignCode Implements IDesignCodeService.Item
        Get
            For iIndex As Integer = 0 To mAvailableCodes.Count - 1
                If mAvailableCodes.Item(iIndex).ID = designCode Then
                    Return CType(mAvailableCodes.Item(iIndex), IHDBDesignCode)
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Two services are equal when their runtime type names match, and GetHashCode hashes the same
    ''' name so the two stay consistent.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, ProFi.Contracts.IService)
        If other Is Nothing Then Return False
        Return String.Equals(Me.Name, other.Name)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.GetHashCode
    End Function

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are released. Dispose only sets the flag.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

''' <summary>
''' Marks design-code classes for discovery. Indicate decides inclusion, Range gives the list order,
''' and Enabled decides whether the code can be picked at load.
''' </summary>
Public Class HDBDesignCodeAttribute
    Inherits Attribute

    Private mIndicate As Boolean
    Private mRange As Byte
    Private m_Enabled As Boolean


    Public ReadOnly Property Enabled As Boolean
        Get
            Return m_Enabled
        End Get
    End Property


    Public ReadOnly Property Indicate As Boolean
        Get
            Return mIndicate
        End Get
    End Property

    Public ReadOnly Property Range As Byte
        Get
            Return mRange
        End Get
    End Property

    ''' <summary>
    ''' This overload leaves the code enabled.
    ''' </summary>
    Public Sub New(indicate As Boolean, range As Byte)
        Me.mIndicate = indicate
        Me.mRange = range
        Me.m_Enabled = True
    End Sub

    Public Sub New(indicate As Boolean, range As Byte, enabled As Boolean)
        Me.New(indicate, range)
        Me.m_Enabled = enabled
    End Sub

End Class
