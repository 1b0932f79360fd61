' Wraps one measurement value so it can be read and written in any unit of its kind while raising
' change events. Each effective write raises two events: a shared one named Value, and a typed one
' under the constructor's name that carries the old and new numbers.
Imports ProFi.Contracts
Imports SellaVia.Measurement

<Serializable>
Public Class MeasurementProperty(Of MeasurementType As {New, MeasurementBase})
    Inherits NotifyPropertyChanged
    Implements IMeasurementProperty(Of MeasurementType)

#Region "Fields"

    ''' <summary>
    ''' Shared by every instance of the same closed generic type; it carries only the name Value, so
    ''' one instance serves all writes.
    ''' </summary>
    Private Shared ReadOnly m_valueArgs As New Global.System.ComponentModel.PropertyChangedEventArgs(NameOf(Value))

    Private m_value As MeasurementBase(Of MeasurementType, MeasurementUnit(Of MeasurementType)) = Nothing

    Private m_propertyName As String = String.Empty

#End Region 'Fields

#Region "Constructors"

    Public Sub New(propertyName As String)
        Me.m_propertyName = propertyName
        ' The assignment from CObj converts at run time, so MeasurementType must derive from the
        ' MeasurementBase form of m_value or this throws InvalidCastException.
        Me.m_value = CObj(Activator.CreateInstance(Of MeasurementType)())
    End Sub

#End Region 'Constructors

#Region "Properties"

    Public Property ValueSI As Double Implements IMeasurementProperty(Of MeasurementType).ValueSI
        Get
            Return Me.m_value.ValueSI
        End Get
        Set
            ' Object.Equals treats NaN as equal to NaN, so repeating NaN raises nothing here,
            ' while the <> test in Value reports it as a change every time.
            If Not Object.Equals(Me.m_value.ValueSI, Value) Then
                Dim oldValue As Double = Me.m_value.ValueSI
                Dim newValue As Double = Value
                Me.m_value.ValueSI = Value
                Me.firePropertyChangedEvent(m_valueArgs)
                Me.firePropertyChanged(Of Double)(Me.m_propertyName, oldValue, newValue)
            End If
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    Default Public Property Value(unit As MeasurementUnit(Of MeasurementType)) As Double Implements IMeasurementProperty(Of MeasurementType).Value
        <DebuggerStepThrough>
        Get
            Return Me.m_value.Value(unit)
        End Get
        Set
            ' Compares and reports in the caller's unit: setting Alpha in DEG from 45 to 30 raises
            ' typed args carrying 45 and 30, not SI values.
            If Me.m_value.Value(unit) <> Value Then
                Dim oldValue As Double = Me.m_value.Value(unit)
                Dim newValue As Double = Value
                Me.m_value.Value(unit) = Value
                Me.firePropertyChangedEvent(m_valueArgs)
                Me.firePropertyChanged(Of Double)(Me.m_propertyName, oldValue, newValue)
            End If
        End Set
    End Property

    Public Overloads Function ToString(ByVal unit As MeasurementUnit(Of MeasurementType)) As String Implements IMeasurementProperty(Of MeasurementType).ToString
        Return Me.m_value.ToString(unit)
    End Function

#End Region 'Methods
End Class
