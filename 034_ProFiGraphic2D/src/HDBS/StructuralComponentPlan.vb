' Chooses the structural component to draw from the position's unit case and forwards the
' lifecycle calls to it. Only unit case 1 is handled, and it draws a SlabPlan. InitPrinting and
' Modify do nothing until Init has created the slab.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS


Namespace HDBS

    Public Class StructuralComponentPlan
        Inherits AGraphicItemHDBS

#Region "Fields"

        Private m_measurementService As IMeasurementService = Nothing
        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
        Private pos As IPositionHDBS = Nothing
        Private slab As SlabPlan = Nothing


#End Region

#Region "Constructor"

        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)

            MyBase.New(_Viewport, serviceContainer)

            m_measurementService = serviceContainer.GetService(Of IMeasurementService)()

        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Clear sets slab to Nothing, so each Init builds a new SlabPlan. The new slab is added to
        ''' this item before its own Init draws it.
        ''' </summary>
        Public Overrides Sub Init(ByRef position As IPositionHDBS)

            '// First clear all
            Me.Clear()


            '// Save reference
            pos = position

            ' Any unit case other than 1 leaves the item empty.
            Select Case position.Common.UnitCase


                Case 1

                    '// Create slab if not exists
                    If slab Is Nothing Then
                        slab = New SlabPlan(MyBase.Viewport, ServiceContainer)
                    End If
                    Me.Add(slab)
                    slab.Init(position)

            End Select

        End Sub

        Public Overrides Sub InitPrinting(ByVal specification As String)

            If slab IsNot Nothing Then
                slab.InitPrinting(specification)
            End If

        End Sub

        Public Overrides Sub Modify(ByVal changedProperty As String)

            If slab IsNot Nothing Then
                slab.Modify(changedProperty)
            End If

        End Sub

        Public Overrides Sub Clear()
            MyBase.Clear()
            slab = Nothing
        End Sub

#End Region

    End Class

End Namespace
