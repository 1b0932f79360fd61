' Wraps the cross-section for a position and shows a SlabCut only when the position's unit case is
' 101; for any other case nothing is drawn. Modify and InitPrinting are passed on to the slab if
' it exists, and CO and CU give its covers or Nothing.
Imports ProFi.Graphic2D
Imports SellaVia.Measurement

Imports ProFi.Contracts

Namespace HDBS
    Public Class StructuralComponentCut
        Inherits AGraphicItemHDBS

        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        Sub New(_Viewport As FentaVan.ViewGraphic.vp_Viewport, serviceContainer As IApplicationService)
            MyBase.New(_Viewport, serviceContainer)
            m_measurementService = serviceContainer.GetService(Of IMeasurementService)
        End Sub

        Private m_measurementService As IMeasurementService = Nothing
        Dim pos As Contracts.HDBS.IPositionHDBS = Nothing

        Dim slab As SlabCut = Nothing

        Public ReadOnly Property CO As IMeasurementProperty(Of Linear)
            Get
                Return If(Me.slab IsNot Nothing, Me.slab.CO, Nothing)
            End Get
        End Property

        Public ReadOnly Property CU As IMeasurementProperty(Of Linear)
            Get
                Return If(Me.slab IsNot Nothing, Me.slab.CU, Nothing)
            End Get
        End Property

        Public Overrides Sub Init(ByRef position As Contracts.HDBS.IPositionHDBS)
            ' Clearing first sets slab to Nothing, so each Init builds and adds a fresh SlabCut
            ' rather than reusing the previous one.
            Me.Clear()
            Me.pos = position
            Dim UnitCase = position.Common.UnitCase
            Select Case UnitCase
                Case 101
                    If Me.slab Is Nothing Then
                        Me.slab = New SlabCut(MyBase.Viewport, ServiceContainer)
                    End If
                    MyBase.Add(Me.slab)
                    Me.slab.Init(position)
            End Select
        End Sub

        ''' <summary>
        ''' Without a slab, as before Init or after an unmatched unit case, these calls do nothing.
        ''' </summary>
        Public Overrides Sub Modify(ByVal changedProperty As String)
            If Me.slab IsNot Nothing Then Me.slab.Modify(changedProperty)
        End Sub

        Public Overrides Sub InitPrinting(ByVal specification As String)
            If Me.slab IsNot Nothing Then Me.slab.InitPrinting(specification)
        End Sub

        Public Overrides Sub Clear()
            MyBase.Clear()
            Me.slab = Nothing
        End Sub

    End Class
End Namespace
