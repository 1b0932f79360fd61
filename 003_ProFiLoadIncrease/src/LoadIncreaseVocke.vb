' Provides the punching load increase factor from formula (20) for the listed design codes. It
' uses the eccentricity and column lengths that the base class fills in before calling
' Calculation. The result is floored at 1, scaled by a code-dependent factor and inverted for SIA
' 262 codes.
Imports ProFi.Contracts
Imports ProFi.Contracts.EN1991_1_1
Imports ProFi.Project
Imports ProFi.Project.Columns
Imports System.ComponentModel
Imports ProFi.Project.Foundation
Imports SellaVia.Measurement
Imports SellaVia.Common

<LoadIncreaseProvider("2, 3, 4, 6, 7, 8, 9", "HDB + DIN 1045-1, PL, HUN, CZ, ESP", "HDBApproval")>
Public Class LoadIncreaseVocke
    Inherits LoadIncreaseVockeBook525Base

    Protected Overrides Sub Calculation()

        Dim lambda As Double
        Dim beta_sia As Double


        Select Case position.Common.UnitCase       ' B 0.7 vernachlässigt, da 1 << 0.5 * (2 * 0.1) = 0.14
            ' Unit cases 4, 7 and 8 use λ = 1.09 with no extra factor. All others use 1.25 and
            ' apply 1.1 unless the code is one of those listed.
            Case 4, 7, 8
                lambda = 1.09
                beta_sia = 1
            Case Else
                lambda = 1.25
                Select Case position.Common.DesignCode
                    Case "DIN 1045-1", "HDB + DIN 1045-1", "PL", "HUN", "CZ", "ESP", "BEL"
                        beta_sia = 1
                    Case Else
                        beta_sia = 1.1
                End Select
        End Select

        '############ Formel (20)   #########
        Me.m_BETA = (1 + ((m_E / (lambda * m_lc)) ^ 5)) ^ 0.2 * (m_lcx / m_lcy) ^ (0.15 * m_E / m_lc)

        ' Example: e = 0.1 m, lc = 0.4 m, λ = 1.25 and lcx = lcy give (1 + 0.2^5)^0.2 ≈ 1.00006.
        ' With e = 0 the result is exactly 1.
        If m_BETA < 1 Then
            m_BETA = 1
        End If

        m_BETA = m_BETA * beta_sia


        If position.Common.DesignCode.Contains("SIA 262") Then
            ' Because β is at least 1 at this point, the SIA result is at most 1.
            m_BETA = 1 / m_BETA
        End If

        Me.Beta = m_BETA
    End Sub


    Protected Overrides Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        Select Case e.PropertyName
            Case "IModel"
                position = viewController.Model
                Cal_Value()

            Case "Column.a", "Column.b", "Common.DesignCode", "Common.UnitCase", "StaticLoad.My", "StaticLoad.Mx", "StaticLoad.eOutOfCenter", "StaticLoad.IsMoment", "StaticLoad.VEd"
                Cal_Value()

        End Select
    End Sub

End Class
