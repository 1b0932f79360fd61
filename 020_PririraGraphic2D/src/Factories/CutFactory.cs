/*
 * Creates a LatticeGirderCut from a viewport and a service provider; the class holds no state.
 */
using FentaVan.ViewGraphic;

using System;

namespace Pririra.Graphic2D.Factories
{
    public abstract class CutFactory
    {
        public static LatticeGirderCut CreateLatticeGirderCut(vp_Viewport viewPort, IServiceProvider serviceProvider) => new LatticeGirderCut(viewPort, serviceProvider);
    }
}
