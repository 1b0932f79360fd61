' Computes the punching load increase factor β for the Austrian standard from the four adjacent
' spans and the column dimensions of the current position. ModelPropertyChanged responds to a new
' model, or to a change in any listed input, by calling Cal_Value. Cal_Value reads everything in
' centimetres, picks a formula by unit case and stores the result, floored at 1, in both m_BETA
' and Beta. position must be set before Cal_Value runs, and the "IModel" branch does this.
Imports ProFi.Contracts
Imports System.ComponentModel
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Project.Columns
Imports ProFi.Project

<LoadIncreaseProvider("ALL", "ÖNorm97", "OeNormlxly")>
Public Class LoadIncreaseONorm
    Inherits LoadIncreaseBase
    Implements ILoadIncreaseONorm

    Public Sub New()

    End Sub

#Region "Position Handling"

    ''' <summary>
    ''' All lengths are read in cm, so the ratios and formulas below are unit-free. A unit case not
    ''' listed below leaves b1 at 0, and the floor at the end turns that into 1.
    ''' </summary>
    Private Sub Cal_Value()
        Dim b1 As Double
        Dim bx As Double
        Dim by As Double

        Dim lx1 As Double = Me.position.Loads.StaticLoad.lx1(Linear.cm)
        Dim lx2 As Double = Me.position.Loads.StaticLoad.lx2(Linear.cm)
        Dim ly1 As Double = Me.position.Loads.StaticLoad.ly1(Linear.cm)
        Dim ly2 As Double = Me.position.Loads.StaticLoad.ly2(Linear.cm)
        Dim columnA As Double = Me.position.Geometry.Column.a.Value(Linear.cm)
        Dim columnB As Double = Me.position.Geometry.Column.b.Value(Linear.cm)
        Dim columnC As Double = Me.position.Geometry.Column.c.Value(Linear.cm)
        Dim columnE As Double = Me.position.Geometry.Column.e.Value(Linear.cm)

        ' lk_min and lk_max are the shortest and longest of the four spans, used only by the
        ' interior cases 1 and 5.
        Dim lk_min As Double = Math.Min(lx1, lx2)
        lk_min = Math.Min(lk_min, ly1)
        lk_min = Math.Min(lk_min, ly2)

        Dim lk_max As Double = Math.Max(lx1, lx2)
        lk_max = Math.Max(lk_max, ly1)
        lk_max = Math.Max(lk_max, ly2)

        Select Case Me.position.Common.UnitCase
            Case 1, 5       ' innere Stellung
                ' b1 is 1 only for near-equal spans. For example, spans 500, 500, 600 and 650 cm
                ' give ratios 0.77 and 1.3, so b1 = 1. A span of 0 fails the test and gives 1.15.
                If (lk_min / lk_max >= 0.7 And lk_max / lk_min <= 1.4) Then
                    b1 = 1
                Else
                    b1 = 1.15
                End If  ' #1

            Case 2      ' N Randst"
                Dim beta_y As Double = Math.Max(lx1, lx2)
                beta_y = Math.Max(beta_y, ly1)

                ' Edge formula along y, with the span taken as the largest of lx1, lx2 and ly1.
                ' Example: e = 20, b = 40, span 600 cm gives 20 · 20 / (300 − 20) = 1.43, then (20
                ' + 1.43) / 300 = 0.0714, so b1 = 1.4 − 0.4 · 0.0714 = 1.371.
                b1 = (1.4 - 0.4 * (columnE + (columnB / 2 * columnE / (0.5 * beta_y - columnB / 2))) / (0.5 * beta_y))    ' Formel 48                    

            Case 3                          ' Seitenrandstellung
                Dim beta_x As Double = Math.Max(ly1, ly2)
                beta_x = Math.Max(beta_x, lx2)

                ' Same form as case 2 but along x, using c and a and the largest of ly1, ly2 and
                ' lx2.
                b1 = (1.4 - 0.4 * (columnC + (columnA / 2 * columnC / (0.5 * beta_x - columnA / 2))) / (0.5 * beta_x))   ' Formel 48 

            Case 4                              ' Eckstellung
                Dim beta_Y As Double = Math.Max(ly1, lx2)
                ' Corner cases use 1.5 and 0.5 instead of 1.4 and 0.4. They evaluate the formula
                ' for both column directions against the same span and keep the larger factor.
                Dim b1_1 As Double = (1.5 - 0.5 * (columnE + (columnB / 2 * columnE / (0.5 * beta_Y - columnB / 2))) / (0.5 * beta_Y))   '  Formel 48
                Dim b1_2 As Double = (1.5 - 0.5 * (columnC + (columnA / 2 * columnC / (0.5 * beta_Y - columnA / 2))) / (0.5 * beta_Y))   '  Formel 48
                b1 = Math.Max(b1_1, b1_2)


            Case 6      ' Randstellung unten
                Dim beta_y As Double = Math.Max(lx1, lx2)
                beta_y = Math.Max(beta_y, ly1)

                b1 = (1.4 - 0.4 * (columnE + (columnA / 2 * columnE / (0.5 * beta_y - columnA / 2))) / (0.5 * beta_y))   '  Formel 48

            Case 7                           ' Eckstellung unten bzw. oben
                Dim beta_y As Double = Math.Max(ly1, lx2)
                Dim b1EckstellungUntenOderOben1 As Double = (1.5 - 0.5 * (columnE + (columnA / 2 * columnE / (0.5 * beta_y - columnA / 2))) / (0.5 * beta_y))   '  Formel 48
                Dim b1EckstellungUntenOderOben2 As Double = (1.5 - 0.5 * (columnC + (columnA / 2 * columnC / (0.5 * beta_y - columnA / 2))) / (0.5 * beta_y))   '  Formel 48
                b1 = Math.Max(b1EckstellungUntenOderOben1, b1EckstellungUntenOderOben2)


            Case 8                              ' Eckstellung Aussen
                b1 = 1.5
            Case 9                              ' Eckstellung Innen
                b1 = 1.4

        End Select

        ' The floor at 1 keeps the factor from lowering the load, and it also covers unlisted unit
        ' cases where b1 stayed 0.
        Me.m_BETA = Math.Max(b1, 1)     ' Formel 47 ÖNorm
        Me.Beta = m_BETA
    End Sub

#End Region


#Region "PropertyChanged(...)"

    ''' <summary>
    ''' "IModel" rebinds position to the controller's new model before recalculating. Each other
    ''' listed name is a geometry, span or code input and triggers a full recalculation.
    ''' </summary>
    Protected Overrides Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        Select Case e.PropertyName
            Case "IModel"
                Me.position = Me.viewController.Model
                Me.Cal_Value()

            Case "Column.a", "Column.b", "Column.c", "Column.e",
                "Common.DesignCode", "Common.UnitCase",
                "StaticLoad.lx1", "StaticLoad.lx2", "StaticLoad.ly1", "StaticLoad.ly2"
                Me.Cal_Value()

        End Select
    End Sub

#End Region

End Class
