/*
 * Holds the 2D view and its controller, which are created only once the application service has
 * finished loading. Forwards zoom and DXF export calls to that view's underlying picture.
 */
using FentaVan.ViewGraphic;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Graphic2D;

namespace ProFi.Graphic.Services
{
    internal class GraphicService : IGraphicService
    {
        public string Name => GetType().FullName;

        public IViewArea Graphic2D { get; private set; }
        public IHDB2DGraphicController HDB2DGraphicController { get; private set; }


        private ISteelShearHead2DFactory Factory2D { get; set; }
        private ISteelShearHead3DFactory Factory3D { get; set; }

        public GraphicService()
        {
        }

        public void Dispose()
        {
        }
        void ProFi.Contracts.IService.OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            // This happens here, not in the constructor, because the graphic provider is obtained
            // from the application service passed in.
            var newg2d = new Graphic2D.Graphic2D(new GraphicProviderFactory().GetGraphicProvider(sender));
            HDB2DGraphicController = newg2d.HDB2DGraphicController;
            Graphic2D = newg2d;

        }



        /// <summary>
        /// Graphic2D stays null until load has finished, so calls made before that fail.
        /// </summary>
        public void ZoomAll()
        {
             ((vp_ViewBase)(Graphic2D as ProFi.Graphic2D.Graphic2D).Picture).Viewport.ZoomAll();
        }

        public void DXFExport(string fileName)
        {
           (Graphic2D as ProFi.Graphic2D.Graphic2D).Picture.DXF(fileName);
        }
    }
}
