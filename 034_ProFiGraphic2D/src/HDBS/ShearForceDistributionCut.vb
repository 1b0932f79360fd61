' Groups four shear-force path graphics, a left/right pair and a second pair constructed with
' True, and shows them only when the shear reinforcement input type is InputVd. Init adds and
' initialises all children, Modify forwards each change to them, and both then shift the second
' pair downward.
Imports FentaVan.ViewGraphic
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts.SlabCalculations
Imports Pririra.Graphic2D.SlabGraphic
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS
    Public Class ShearForceDistributionCut
        Inherits AGraphicItemHDBS

        Private _pos As IPositionHDBS = Nothing
        Private leftPath As ShearForcePathCut = Nothing
        Private rightPath As ShearForcePathCut = Nothing
        ''' <summary>
        ''' The _m paths are the ones constructed with True and are shifted below the others.
        ''' </summary>
        Private leftPath_m As ShearForcePathCut = Nothing
        Private rightPath_m As ShearForcePathCut = Nothing

        Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService)
            MyBase.New(_Viewport, serviceContainer)

            leftPath = New ShearForcePathCutLeft(_Viewport, serviceContainer, False)
            rightPath = New ShearForcePathCutRight(_Viewport, serviceContainer, False)
            leftPath_m = New ShearForcePathCutLeft(_Viewport, serviceContainer, True)
            rightPath_m = New ShearForcePathCutRight(_Viewport, serviceContainer, True)
        End Sub

        Public Overrides Sub Init(ByRef position As IPositionHDBS)
            _pos = position

            ' Clear runs first on every Init, before the same four child objects are added back.
            Clear()

            Visible = _pos.Common.ShearReinforcementInputType = EShearReinforcementInputType.InputVd
            MyBase.Add(leftPath)
            leftPath.Init(position)
            MyBase.Add(rightPath)
            rightPath.Init(position)

            MyBase.Add(leftPath_m)
            leftPath_m.Init(position)
            MyBase.Add(rightPath_m)
            rightPath_m.Init(position)

            ' Both _m paths move by three times leftPath_m.maxHeight, read after initialisation,
            ' so they stay level; for example, maxHeight 10 gives -30.
            leftPath_m.Move(0, -3 * leftPath_m.maxHeight)

            rightPath_m.Move(0, -3 * leftPath_m.maxHeight)
        End Sub

        ''' <summary>
        ''' Printing relies on the state that Init and Modify left.
        ''' </summary>
        Public Overrides Sub InitPrinting(specification As String)
            'Nothing to do
        End Sub

        Public Overrides Sub Modify(changedProperty As String)
            ' Only the input type property affects visibility here, but every change still reaches
            ' all four children.
            Select Case changedProperty
                Case "Common.ShearReinforcementInputType"
                    Visible = _pos.Common.ShearReinforcementInputType = EShearReinforcementInputType.InputVd
            End Select
            leftPath.Modify(changedProperty)
            rightPath.Modify(changedProperty)
            leftPath_m.Modify(changedProperty)
            rightPath_m.Modify(changedProperty)

            leftPath_m.Move(0, -3 * leftPath_m.maxHeight)

            rightPath_m.Move(0, -3 * leftPath_m.maxHeight)
        End Sub

    End Class
End Namespace
