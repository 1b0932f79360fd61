using System;
using System.ComponentModel;
using System.Drawing;
using FentaVan.ViewGraphic;

namespace Pririra.Graphic2D
{
    /// <summary>
    /// The colours the 2D drawing uses, shared by its parts through the graphic service provider.
    /// Bound lines follow a change of a colour through PropertyChanged. With a black and white
    /// viewport every line colour is black and the fills are light grey.
    /// </summary>
    public class ColorProxyController : IColorProxyController
    {
        private readonly IServiceProvider serviceProvider;
        private vp_Viewport viewport;
        private Color backgroundColor = Color.White;
        private Color dimensionLineColor = Color.Blue;
        private Color slabColor = Color.FromArgb(200, 200, 200);
        private Color studRailBarColor = Color.FromArgb(70, 110, 170);
        private Color studRailAnchorColor = Color.FromArgb(30, 60, 120);
        private Color latticeGirdersFDBIIColor = Color.DarkGreen;
        private Color steelShearHeadColor = Color.FromArgb(120, 120, 120);
        private Color columnColor = Color.FromArgb(160, 160, 160);

        public ColorProxyController(IServiceProvider serviceProvider)
        {
            this.serviceProvider = serviceProvider;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The viewport whose black and white setting the colours follow.
        /// </summary>
        public vp_Viewport Viewport
        {
            get => viewport;
            set { viewport = value; OnPropertyChanged(null); }
        }

        private bool BlackWhite => viewport != null && viewport.ColorBlackWhite;

        public Color BackgroundColor { get => backgroundColor; set => Set(ref backgroundColor, value, nameof(BackgroundColor)); }
        public Color DimensionLineColor { get => BlackWhite ? Color.Black : dimensionLineColor; set => Set(ref dimensionLineColor, value, nameof(DimensionLineColor)); }
        public Color SlabColor { get => BlackWhite ? Color.LightGray : slabColor; set => Set(ref slabColor, value, nameof(SlabColor)); }
        public Color StudRailBarColor { get => BlackWhite ? Color.Gray : studRailBarColor; set => Set(ref studRailBarColor, value, nameof(StudRailBarColor)); }
        public Color StudRailAnchorColor { get => BlackWhite ? Color.Black : studRailAnchorColor; set => Set(ref studRailAnchorColor, value, nameof(StudRailAnchorColor)); }
        public Color LatticeGirdersFDBIIColor { get => BlackWhite ? Color.Black : latticeGirdersFDBIIColor; set => Set(ref latticeGirdersFDBIIColor, value, nameof(LatticeGirdersFDBIIColor)); }
        public Color ColumnColor { get => BlackWhite ? Color.Gray : columnColor; set => Set(ref columnColor, value, nameof(ColumnColor)); }
        public Color SteelShearHeadColor { get => BlackWhite ? Color.Gray : steelShearHeadColor; set => Set(ref steelShearHeadColor, value, nameof(SteelShearHeadColor)); }

        private void Set(ref Color field, Color value, string name)
        {
            if (field == value) return;
            field = value;
            OnPropertyChanged(name);
        }

        protected void OnPropertyChanged(string name) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
    }
}
