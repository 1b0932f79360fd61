''' <summary>
''' Slab cut graphic contract exposing slab and support rectangles, its position and the legend
''' insert point, with operations to convert it to a view element, move a bar and toggle lattice
''' girder dimension lines.
''' </summary>
Public Interface ISlabCutGraphic
    Inherits IGraphic

    ReadOnly Property SlabPoints As System.Drawing.RectangleF
    ReadOnly Property SupportPoints As System.Drawing.RectangleF
    ReadOnly Property Position As Project.HDBPosition
    ReadOnly Property LegendInsertPoint As FentaVan.ViewGraphic.vp_Point

    Overloads Function AsVp_Element() As FentaVan.ViewGraphic.vp_ViewBase

    Sub MoveBar(ByRef bar As BarCutCollection)

    Sub SetLatticeGirderDimLines(ByRef latticeGirder As Pririra.Graphic2D.LatticeGirderCut, status As Boolean)

End Interface
