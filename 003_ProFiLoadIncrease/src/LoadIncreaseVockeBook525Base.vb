' Holds the column and load quantities shared by the Vocke-style providers and derives them from
' the current position before a subclass computes β. Cal_Value first sets lcx, lcy and lc from the
' column size, unit case and design code. It then sets the shear force and, for moment input, the
' resultant moment and eccentricity, and only then calls the subclass Calculation, which reads
' these fields. Public getters convert the stored values from m, kN and kNm into the requested
' unit. Protected setters store a value and raise a change event only when it moves by more than
' eps.
Imports ProFi.Contracts
Imports ProFi.Contracts.EN1991_1_1
Imports ProFi.Project
Imports ProFi.Project.Columns
Imports ProFi.Project.Foundation
Imports System.ComponentModel
Imports SellaVia.Measurement
Imports SellaVia.Common

Public MustInherit Class LoadIncreaseVockeBook525Base
    Inherits LoadIncreaseBase
    Implements ILoadIncreaseVocke

    ''' <summary>
    ''' Lengths and eccentricity are stored in m, shear in kN and moment in kNm, the base units the
    ''' getters convert from.
    ''' </summary>
    Protected m_lcx As Double
    Protected m_lcy As Double
    Protected m_lc As Double
    Protected m_E As Double
    Protected m_Vd As Double
    Protected m_M As Double

    Protected MustOverride Sub Calculation()

#Region "Calculation"

    Public ReadOnly Property Eccentricity(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseVocke.e
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(Me.m_E, Linear.m, unit)
        End Get
    End Property

    Public ReadOnly Property lc(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseVocke.lc
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(Me.m_lc, Linear.m, unit)
        End Get
    End Property


    Public ReadOnly Property lcx(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseVocke.lcx
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(Me.m_lcx, Linear.m, unit)
        End Get
    End Property

    Public ReadOnly Property lcy(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseVocke.lcy
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(Me.m_lcy, Linear.m, unit)
        End Get
    End Property

    Public ReadOnly Property Moment(unit As MeasurementUnit(Of PointMoment)) As Double Implements ILoadIncreaseVocke.M
        Get
            Return MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment)).Convert(Me.m_M, PointMoment.kNm, unit)
        End Get
    End Property


    Public ReadOnly Property ShearForce(unit As MeasurementUnit(Of Pointload)) As Double Implements ILoadIncreaseVocke.V
        Get
            Return MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload)).Convert(Me.m_Vd, Pointload.kN, unit)
        End Get
    End Property

#End Region


#Region "Framework Properties"

    Protected WriteOnly Property ShearForce As Double
        Set(value As Double)
            If Math.Abs(m_Vd - value) > eps Then
                Me.m_Vd = value
                MyBase.OnPropertyChanged("V")
            End If
        End Set
    End Property

    Protected WriteOnly Property Moment As Double
        Set(value As Double)
            If Math.Abs(m_M - value) > eps Then
                Me.m_M = value
                MyBase.OnPropertyChanged("M")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Besides updating the field, a new eccentricity is written back to the position's
    ''' eOutOfCenter in metres. The controller is disabled during that write and its previous
    ''' Enabled state is restored before the "e" event is raised.
    ''' </summary>
    Protected WriteOnly Property Eccentricity As Double
        Set(value As Double)
            If Math.Abs(m_E - value) > eps Then
                Me.m_E = value
                Dim enabled As Boolean = Me.viewController.Enabled
                Me.viewController.Enabled = False
                Me.position.Loads.StaticLoad.eOutOfCenter(SellaVia.Measurement.Linear.m) = Me.m_E
                Me.viewController.Enabled = enabled
                MyBase.OnPropertyChanged("e")
            End If
        End Set
    End Property

    Protected WriteOnly Property lcx As Double
        Set(value As Double)
            If Math.Abs(m_lcx - value) > eps Then
                Me.m_lcx = value
                MyBase.OnPropertyChanged("lcx")
            End If
        End Set
    End Property

    Protected WriteOnly Property lcy As Double
        Set(value As Double)
            If Math.Abs(m_lcy - value) > eps Then
                Me.m_lcy = value
                MyBase.OnPropertyChanged("lcy")
            End If
        End Set
    End Property

    Protected WriteOnly Property lc As Double
        Set(value As Double)
            If Math.Abs(m_lc - value) > eps Then
                Me.m_lc = value
                MyBase.OnPropertyChanged("lc")
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' For the edge cases 2 and 3, lc is the root mean square of the two sides; for example, a =
    ''' 0.3 m and b = 0.4 m give lc = √(0.5 · (0.16 + 0.09)) = 0.354 m. An unlisted unit case keeps
    ''' the earlier lcx and lcy and sets lc to 0.
    ''' </summary>
    Protected Sub Set_lc_Values()

        Dim lc As Double    ' equivalent column diameter
        Dim col_a As Double = Me.position.Geometry.Column.a.Value(SellaVia.Measurement.Linear.m)
        Dim col_b As Double = Me.position.Geometry.Column.b.Value(SellaVia.Measurement.Linear.m)

        'N, s, t, ss und ts müssen bestimmt werden siehe {Referenz Vocke5: s.198 unten}
        Select Case position.Common.UnitCase
            Case 2            ' N-Randstellung
                Me.lcx = col_b
                Me.lcy = col_a
                lc = Math.Sqrt(0.5 * (Me.m_lcx ^ 2 + Me.m_lcy ^ 2))

            Case 3
                Me.lcx = col_a
                Me.lcy = col_b
                lc = Math.Sqrt(0.5 * (Me.m_lcx ^ 2 + Me.m_lcy ^ 2))

            ' Cases 1, 4 and 10 put the longer side in lcx, so lcx ≥ lcy.
            Case 1, 4, 10
                If col_a >= col_b Then
                    Me.lcx = col_a
                    Me.lcy = col_b
                Else
                    Me.lcx = col_b
                    Me.lcy = col_a
                End If
                lc = Math.Sqrt(0.5 * (Me.m_lcx ^ 2 + Me.m_lcy ^ 2))

            Case 5, 6, 7
                Me.lcx = col_a
                ' m_lcx was set on the line above, so lcx, lcy and lc all equal a.
                Me.lcy = m_lcx     'lcx = lcy = 2 * c_min
                lc = m_lcx     ' 2 * c_min

            Case 8 ' aussen            ' laut Diagramm
                Me.lcx = col_a
                Me.lcy = col_b   'M7 border lcy = b =2*c
                ' lcx is capped at twice lcy, and lcy is then copied from lcx. For example, a =
                ' 0.9 m and b = 0.3 m give lcx = lcy = lc = 0.6 m.
                If m_lcx > (2 * m_lcy) Then
                    Me.lcx = 2 * m_lcy
                End If
                Me.lcy = m_lcx
                lc = m_lcx      ' ~ 2 * c_min

            Case 9 ' innen
                Me.lcx = col_a
                Me.lcy = col_b
                ' Same cap as case 8, but lcy keeps the value b.
                If m_lcx > (2 * m_lcy) Then
                    Me.lcx = (2 * m_lcy)
                End If
                lc = m_lcx     ' ~ 2 * c_min

        End Select

        ' The 0.9 reductions change only the local lc, not lcx or lcy. For the first code group
        ' they are skipped when this instance implements ILoadIncreaseBook525.
        Select Case position.Common.DesignCode
            Case "HDB + DIN 1045-1", "PL", "HUN", "CZ", "ESP", "BEL"
                Select Case position.Common.UnitCase
                    Case 5, 6, 7
                        If TypeOf (Me) IsNot ILoadIncreaseBook525 Then
                            lc = 0.9 * lc
                        End If

                End Select ' #S2

            Case "SIA 262", "SIA 262 03", "SIA 262:2013", "SIA 262:2013 03"
                Select Case position.Common.UnitCase
                    Case 6, 7
                        lc = 0.9 * lc       ' #AP
                End Select

        End Select

        ' Me.lc is the property setter, distinct from the local variable of the same name.
        Me.lc = lc      ' Equivalent column diameter

    End Sub


#Region "Cal_Value()"

    Protected Sub Cal_Value()

        Dim Mx As Double
        Dim My As Double

        Me.Set_lc_Values()                                               ' Equivalent column diameter


        Mx = Me.position.Loads.StaticLoad.Mx(PointMoment.kNm)
        My = Me.position.Loads.StaticLoad.M_Y(PointMoment.kNm)
        Me.ShearForce = Me.position.Loads.StaticLoad.VEd.Value(Pointload.kN)
        If Me.position.Loads.StaticLoad.IsMoment Then
            ' Example with Mx = 30 kNm, My = 40 kNm and VEd = 500 kN: M = 50 kNm and e = 0.1
            ' m. With VEd = 0 no eccentricity can be derived, so e is set to 0.
            Me.Moment = Math.Sqrt(Mx ^ 2 + My ^ 2)
            If Math.Abs(Me.m_Vd) > eps Then
                Me.Eccentricity = Me.m_M / Me.m_Vd       ' effective eccentricity in m
            Else
                Me.Eccentricity = 0
            End If
        Else
            ' Without moment input, e comes straight from the model and is assigned to the field,
            ' bypassing the setter. Nothing is written back, no "e" event is raised, and Moment
            ' keeps its previous value.
            Me.m_E = Me.position.Loads.StaticLoad.eOutOfCenter(Linear.m)   ' effective eccentricity in m
        End If

        ' Calculation runs last, after every field it reads has been updated.
        Calculation()

    End Sub

#End Region

End Class
