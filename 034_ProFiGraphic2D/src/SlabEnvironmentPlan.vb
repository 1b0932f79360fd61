' Draws dash-dot continuation lines beside the column in plan, showing where the slab carries on
' past the column faces. Init clears the item, stores the position's geometry, builds the line
' objects for the unit case, and then lays them out. Modify only repeats the layout, so it depends
' on the lines Init created for the same case. Lengths are read in the linear unit shared with
' SlabPlan.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing.Drawing2D

Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement

Imports ProFi.Contracts
Imports ProFi.Project

Public Class SlabEnvironmentPlan
    Inherits AGraphicItem

#Region "Member Variables"


    Private slab As Slab
    Private column As Column
    Private geoCase As Integer
    ''' <summary>
    ''' Indices 0 to 4 give room for five lines; unit cases 1 to 4 and 9 fill four of them, cases 5
    ''' to 7 fill two.
    ''' </summary>
    Private continuationLine(4) As vp_Line
    Private measurementUnit As MeasurementUnit(Of Linear) = SlabPlan.measurementUnit
#End Region

#Region "Constructor / Destructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="SlabEnvironmentPlan"/> class.
    ''' </summary>
    ''' <param name="_Viewport">The _ viewport.</param>
    ''' <param name="serviceContainer">The service container.</param>
    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)
        MyBase.New(_Viewport, serviceContainer)
    End Sub

#End Region

#Region "Initializations"

    Public Overrides Sub Init(ByRef position As HDBPosition)
        ' Clearing first keeps a repeated Init from adding a second set of lines.
        Clear()
        slab = position.Geometry.Slab
        column = position.Geometry.Column
        geoCase = position.Common.UnitCase
        InitGraphic()
    End Sub

    Private Sub InitGraphic()
        Dim cl_count As Integer = 0
        ' Any other unit case creates no lines, and SetGraphic then only updates the bounds.
        Select Case geoCase
            Case 1, 2, 3, 4, 9
                cl_count = 4
            Case 5, 6, 7
                cl_count = 2
            Case Else 'nothing
        End Select

        For i As Integer = 0 To cl_count - 1
            continuationLine(i) = New vp_Line
            continuationLine(i).LineStyle = DashStyle.DashDot
            Add(continuationLine(i))
        Next

        SetGraphic()
    End Sub

    Public Overrides Sub InitPrinting(ByVal specification As String)

    End Sub

#End Region

#Region "Modifications"

    Public Overrides Sub Modify(ByVal changedProperty As String)
        SetGraphic()
    End Sub

#End Region

#Region "Set Graphic"

    Private Sub SetGraphic()
        Select Case geoCase

            Case 1, 2, 3, 4, 9
                ' Example with a = 40 and b = 30: minCol is 30, and the lines run from (0, 20) to
                ' (0, 40), from (30, 20) to (30, 40), from (-10, 10) to (-30, 10), and from (-10,
                ' -20) to (-30, -20). Each line is 20 long, the first two point up and the last
                ' two point left.
                Dim minCol As Double = Math.Min(column.a.Value(measurementUnit), column.b.Value(measurementUnit))
                Dim acol As Double = column.a.Value(measurementUnit)
                Dim bcol As Double = column.b.Value(measurementUnit)
                Dim aColCenter As Double = column.a.Value(measurementUnit)
                continuationLine(0).SetValue(0, aColCenter / 2, 0, aColCenter / 2 + 20)
                continuationLine(1).SetValue(minCol, aColCenter / 2, minCol, aColCenter / 2 + 20)
                continuationLine(2).SetValue(-aColCenter + minCol, -aColCenter / 2 + minCol, -aColCenter + minCol - 20, -aColCenter / 2 + minCol)
                continuationLine(3).SetValue(-aColCenter + minCol, -aColCenter / 2, -aColCenter + minCol - 20, -aColCenter / 2)

                'Move the Point to the origin of the column
                Move(aColCenter / 2 - minCol, 0.0)
                ' The two checks are independent, so a column that is at both a right and a down
                ' edge gets both reflections.
                If column.IsEdgeRight Then Mirror(New vp_Point, 90.0)
                If column.IsEdgeDown Then Mirror(New vp_Point, 0.0)

            Case 5, 6, 7
                Dim radcol As Double = 0.0
                Dim redcolcent As Double = 0.0
                radcol = column.a.Value(measurementUnit)
                redcolcent = column.b.Value(measurementUnit)

                continuationLine(0).SetValue(-radcol / 2, redcolcent / 2, -radcol / 2, redcolcent / 2 + 20)
                continuationLine(1).SetValue(radcol / 2, redcolcent / 2, radcol / 2, redcolcent / 2 + 20)

                ' Only the first matching edge flag applies, so a down edge takes precedence over
                ' left and right.
                If column.IsEdgeDown Then
                    Drive(New vp_Point, 180)
                ElseIf column.IsEdgeLeft Then
                    Drive(New vp_Point, 90)
                ElseIf column.IsEdgeRight Then
                    Drive(New vp_Point, 270)
                End If
            Case Else

        End Select
        ' The bounds are recomputed after every transform, including for cases that draw nothing.
        SetBounds()
    End Sub


#End Region

End Class
