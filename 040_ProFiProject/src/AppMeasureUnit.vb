' Holds the application's current display and input units for lengths, line and distributed loads,
' moments, point loads and surfaces, and maps a unit to a .NET number format string. Each property
' setter works the same way. When the incoming unit is a different instance, it stores it and
' writes its symbol to the settings store under section "MeasurementUnit", with the property name
' as key. It then raises PropertyChanged with that same name through fireMeasureUnitChangedEvent,
' which also writes a trace line. Format is independent of the stored fields and works only from
' the unit passed in.
Imports ProFi.Contracts
Imports SellaVia
Imports SellaVia.Measurement
Imports SellaVia.Common
Imports System.ComponentModel

''' <summary>
''' Stellt angezeigte Hauptmaßeinheiten, Eingabeeinheiten und Darstellungsveriebenheiten von Nachkommastellen da. 
''' </summary>
<Serializable()>
<ProFi.Contracts.Service()>
Public Class AppMeasureUnit
    Implements ProFi.Contracts.IMeasurementService

#Region "Interface"

    ''' <summary>
    ''' Uses the runtime type, so a subclass reports its own short name rather than
    ''' "AppMeasureUnit".
    ''' </summary>
    Public ReadOnly Property Name As String Implements ProFi.Contracts.IService.Name
        Get
            Return Me.GetType.Name
        End Get
    End Property

    ''' <summary>
    ''' Raised only from fireMeasureUnitChangedEvent, after a setter has stored and persisted a
    ''' changed unit.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements IMeasurementService.PropertyChanged

#Region "Haupt- und Detaileinheiten"

    ''' <summary>Hauptlängeneinheit der Anwendung.</summary>
    Private m_mainLinearUnit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear) = Linear.mm
    ''' <summary>Länge für Einsichtnahme. Haupteingabe.</summary>
    Private m_slabLinearUnit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear) = Linear.m


    ''' <summary>
    ''' These initializers are the units in effect until a setter replaces them; the class itself
    ''' only writes settings and never reads them back.
    ''' </summary>
    Private m_lineloadUnit As Measurement.MeasurementUnit(Of Measurement.Lineload) = Lineload.kN_m
    Private m_lineMomentUnit As Measurement.MeasurementUnit(Of Measurement.LineMoment) = LineMoment.kNm_m
    Private m_distributedload As Measurement.MeasurementUnit(Of Measurement.Distributedload) = Measurement.Distributedload.kN_m2
    ''' <summary>
    ''' Kept apart from m_distributedload so material values (default MN/m2) and load values
    ''' (default kN/m2) can use different units of the same quantity.
    ''' </summary>
    Private m_materialDistributedload As Measurement.MeasurementUnit(Of Measurement.Distributedload) = Measurement.Distributedload.MN_m2
    Private m_pointloadUnit As Measurement.MeasurementUnit(Of Measurement.Pointload) = Pointload.kN
    Private m_pointmomentUnit As Measurement.MeasurementUnit(Of Measurement.PointMoment) = PointMoment.kNm
    Private m_asSurfaceUnit As MeasurementUnit(Of Surface) = Surface.cm2
    ''' <summary>
    ''' Same split as for distributed loads: reinforcement areas default to cm2, soil pressure areas
    ''' to m2.
    ''' </summary>
    Private m_SoilPressureSurfaceUnit As MeasurementUnit(Of Surface) = Surface.m2



    ''' <summary>
    ''' Gibt Haupteinheit als DataType.MeasurementUnit(Of DataType.Linear) zurück. In diesem Einheitshtetyp sind Einheiten enthalten:<br/>
    ''' mm, m, cm
    ''' </summary>
    Public Property MainLinearUnit() As Measurement.MeasurementUnit(Of Measurement.Linear) Implements IMeasurementService.MainLinearUnit
        Get
            Return m_mainLinearUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Linear))
            ' Reference comparison: assigning the same instance writes nothing and raises nothing,
            ' while an equal but distinct unit object counts as a change. A Nothing value passes
            ' this check and is stored, then value.Symbol throws before the event is raised.
            If Not m_mainLinearUnit Is value Then
                m_mainLinearUnit = value
                ' The settings write comes before the event, so handlers run with the new value
                ' already persisted; if it throws, the field is changed but no event follows.
                SellaVia.Setting.SetValue("MeasurementUnit", "MainLinearUnit", value.Symbol)
                fireMeasureUnitChangedEvent("MainLinearUnit")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gibt Beton-Slab-Schichtdicken- Länge als DataType.MeasurementUnit(Of DataType.Linear) zurück. In diesem Einheitshtetyp sind Einheiten enthalten:<br/>
    ''' mm, m, cm
    ''' </summary>
    Public Property SlabLinearUnit() As Measurement.MeasurementUnit(Of Measurement.Linear) Implements IMeasurementService.SlabLinearUnit
        Get
            Return m_slabLinearUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Linear))

            ' Same store, persist and notify sequence as MainLinearUnit, under key
            ' "SlabLinearUnit".
            If Not m_slabLinearUnit Is value Then
                m_slabLinearUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "SlabLinearUnit", value.Symbol)
                fireMeasureUnitChangedEvent("SlabLinearUnit")
            End If
        End Set
    End Property

#End Region


#Region "Load Cases"

    Public Property LineloadUnit() As Measurement.MeasurementUnit(Of Measurement.Lineload) Implements IMeasurementService.LineloadUnit
        Get
            Return m_lineloadUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Lineload))
            ' Key and event name match the property name, as in every setter here.
            If Not m_lineloadUnit Is value Then
                m_lineloadUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "LineloadUnit", value.Symbol)
                fireMeasureUnitChangedEvent("LineloadUnit")
            End If

        End Set
    End Property

    Public Property LineMomentUnit() As Measurement.MeasurementUnit(Of Measurement.LineMoment) Implements IMeasurementService.LineMomentUnit
        Get
            Return m_lineMomentUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.LineMoment))
            ' Same pattern; note that Format has no entry for LineMoment units, so they always get
            ' "0.##".
            If Not m_lineMomentUnit Is value Then
                m_lineMomentUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "LineMomentUnit", value.Symbol)
                fireMeasureUnitChangedEvent("LineMomentUnit")
            End If
        End Set
    End Property

    Public Property DistributedloadUnit() As Measurement.MeasurementUnit(Of Measurement.Distributedload) Implements IMeasurementService.DistributedloadUnit
        Get
            Return m_distributedload
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Distributedload))
            ' Shares the Distributedload type with MaterialDistributedloadUnit but has its own
            ' key, so changing one leaves the other untouched.
            If Not m_distributedload Is value Then
                m_distributedload = value
                SellaVia.Setting.SetValue("MeasurementUnit", "DistributedloadUnit", value.Symbol)
                fireMeasureUnitChangedEvent("DistributedloadUnit")
            End If
        End Set
    End Property

    Public Property MaterialDistributedloadUnit() As Measurement.MeasurementUnit(Of Measurement.Distributedload) Implements IMeasurementService.MaterialDistributedloadUnit
        Get
            Return m_materialDistributedload
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Distributedload))
            ' The default MN/m2 is not matched in Format and therefore displays with "N2".
            If Not m_materialDistributedload Is value Then
                m_materialDistributedload = value
                SellaVia.Setting.SetValue("MeasurementUnit", "MaterialDistributedloadUnit", value.Symbol)
                fireMeasureUnitChangedEvent("MaterialDistributedloadUnit")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gibt EinzulastEinheit als DataType.MeasurementUnit(Of DataType.Pointload) zurück. In diesem Einheitshtetyp sind Einheiten enthalten:<br/>
    ''' kN,N
    ''' </summary>
    Public Property PointloadUnit() As Measurement.MeasurementUnit(Of Measurement.Pointload) Implements IMeasurementService.PointloadUnit
        Get
            Return m_pointloadUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.Pointload))
            ' Same reference check; swapping kN for N changes Format's result from "0.0" to "0".
            If Not m_pointloadUnit Is value Then
                m_pointloadUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "PointloadUnit", value.Symbol)
                fireMeasureUnitChangedEvent("PointloadUnit")
            End If
        End Set
    End Property

    Public Property PointmomentUnit() As Measurement.MeasurementUnit(Of Measurement.PointMoment) Implements IMeasurementService.PointmomentUnit
        Get
            Return m_pointmomentUnit
        End Get
        Set(ByVal value As Measurement.MeasurementUnit(Of Measurement.PointMoment))
            ' PointMoment units, like LineMoment, fall through to Format's final "0.##" branch.
            If Not m_pointmomentUnit Is value Then
                m_pointmomentUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "PointmomentUnit", value.Symbol)
                fireMeasureUnitChangedEvent("PointmomentUnit")
            End If
        End Set
    End Property
#End Region


    Public Property AsSurfaceUnit As MeasurementUnit(Of Surface) Implements IMeasurementService.AsSurfaceUnit
        Get
            Return m_asSurfaceUnit
        End Get
        Set(ByVal value As MeasurementUnit(Of Surface))
            ' Stored under key "AsSurfaceUnit"; cm2 here formats as "0.0".
            If Not m_asSurfaceUnit Is value Then
                m_asSurfaceUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "AsSurfaceUnit", value.Symbol)
                fireMeasureUnitChangedEvent("AsSurfaceUnit")
            End If
        End Set
    End Property

    Public Property SoilPressureSurfaceUnit As MeasurementUnit(Of Surface) Implements IMeasurementService.SoilPressureSurfaceUnit
        Get
            Return m_SoilPressureSurfaceUnit
        End Get
        Set(ByVal value As MeasurementUnit(Of Surface))
            ' Default m2 is not listed in Format, so it displays with "N2".
            If Not m_SoilPressureSurfaceUnit Is value Then
                m_SoilPressureSurfaceUnit = value
                SellaVia.Setting.SetValue("MeasurementUnit", "SoilPressureSurfaceUnit", value.Symbol)
                fireMeasureUnitChangedEvent("SoilPressureSurfaceUnit")
            End If
        End Set
    End Property

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' The class holds no resources, so disposing only sets this flag.
    ''' </summary>
    Private disposedValue As Boolean = False ' Dient zur Erkennung redundanter Aufrufe.

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' Nothing to release, so this branch is empty.
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
        Dispose(True)
        ' Called after Dispose(True) as the standard pattern requires.
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' Empty, so the registry's load-finished notification has no effect on this service.
    ''' </summary>
    Public Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished

    End Sub

    ''' <summary>
    ''' Chooses first by quantity type, then compares the unit's Name with the Name of the library's
    ''' predefined unit. A recognised type with an unlisted unit gets "N2", two decimals with group
    ''' separators. A quantity type not listed at all, such as LineMoment or PointMoment, gets
    ''' "0.##".
    ''' </summary>
    Public Function Format(unit As MeasurementUnit) As String Implements IMeasurementService.Format
        If TypeOf unit Is MeasurementUnit(Of Linear) Then
            Select Case CType(unit, MeasurementUnit(Of Linear)).Name
                Case SellaVia.Measurement.Linear.m.Name
                    ' Metres show one to three decimals: 1.5 gives "1.5", 1.23456 gives "1.235", 2
                    ' gives "2.0".
                    Return "0.0##"
                Case SellaVia.Measurement.Linear.cm.Name
                    ' Centimetres show at most one decimal: 2.34 gives "2.3", 4 gives "4".
                    Return "0.#"
                Case SellaVia.Measurement.Linear.mm.Name
                    ' Millimetres are whole numbers: 12.7 gives "13".
                    Return "0"
                Case Else
                    ' For example 1234.5 gives "1,234.50" under the invariant culture; separators
                    ' follow the current culture.
                    Return "N2"
            End Select

        ElseIf TypeOf unit Is MeasurementUnit(Of Pointload) Then
            Select Case CType(unit, MeasurementUnit(Of Pointload)).Name
                Case Pointload.kN.Name
                    ' Kilonewtons always show one decimal: 3 gives "3.0".
                    Return "0.0"
                Case Pointload.N.Name
                    Return "0"
                Case Else
                    Return "N2"
            End Select
        ElseIf TypeOf unit Is MeasurementUnit(Of Lineload) Then
            Select Case CType(unit, MeasurementUnit(Of Lineload)).Name
                Case Lineload.kN_m.Name
                    ' One or two decimals: 2 gives "2.0", 2.5 gives "2.5".
                    Return "0.0#"
                Case Else
                    Return "N2"
            End Select

        ElseIf TypeOf unit Is MeasurementUnit(Of Measurement.Distributedload) Then
            Select Case CType(unit, MeasurementUnit(Of Measurement.Distributedload)).Name
                ' Only kN/m2 has its own pattern; MN/m2 and any other distributed load unit reach
                ' "N2".
                Case Measurement.Distributedload.kN_m2.Name
                    Return "0.0"
                Case Else
                    Return "N2"
            End Select

        ElseIf TypeOf unit Is MeasurementUnit(Of Measurement.Surface) Then
            Select Case CType(unit, MeasurementUnit(Of Surface)).Name
                ' cm2 keeps one decimal and mm2 none; m2 reaches "N2".
                Case Measurement.Surface.cm2.Name
                    Return "0.0"
                Case Measurement.Surface.mm2.Name
                    Return "0"
                Case Else
                    Return "N2"
            End Select
        Else
            ' Up to two optional decimals: 3 gives "3" and 3.456 gives "3.46".
            Return "0.##"
        End If
    End Function


    ''' <summary>
    ''' Protected so a subclass can raise the same notification. The trace line is written under
    ''' category "MeasureUnit" after the event; if a handler throws, the trace line is skipped and
    ''' the exception reaches the setter.
    ''' </summary>
    Protected Sub fireMeasureUnitChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        System.Diagnostics.Trace.WriteLine(propertyName, "MeasureUnit")
    End Sub

End Class
