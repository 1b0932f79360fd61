using System;
using System.Collections.Generic;
using System.Linq;
using FentaVan.Extensions;
using FentaVan.ViewGraphic;
using Hardcodet.Util.Dependencies;
using Pririra.Contracts;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Measurement;

namespace Pririra.Graphic2D
{
    /// <summary>
    /// The side view of the calculated FDB II lattice girder in the section through the slab: top
    /// and bottom chord and the diagonals in bays of 200 mm, with the upper loop of the diagonals,
    /// starting at the distance to the column face. Section units are cm; the column face is at
    /// x = a, the slab faces at y = ±h/2.
    /// </summary>
    public class LatticeGirderCut : vp_PartPicture
    {
        private readonly System.IServiceProvider serviceProvider;
        private readonly List<LambdaBinding> bindings = new List<LambdaBinding>();
        private HDBPosition position;

        public LatticeGirderCut(vp_Viewport viewPort, System.IServiceProvider serviceProvider) : base(viewPort)
        {
            this.serviceProvider = serviceProvider;
        }

        public void Init(HDBPosition position)
        {
            this.position = position;
            Modify();
        }

        /// <summary>
        /// Draws the girder again from the position's calculated arrangement; without one it draws nothing.
        /// </summary>
        public void Modify()
        {
            Clear();
            bindings.Clear();
            if (position == null) return;

            var results = position.Results is IETAMultipleResults multiple ? multiple.StaticResults : position.Results as IResults;
            var girders = results?.Arrangement?.LatticeGirders;
            if (girders == null || girders.Count == 0) return;
            var girder = girders.Where(n => n.IsFrontOfColumn).OrderByDescending(n => n.Length).FirstOrDefault()
                         ?? girders.OrderByDescending(n => n.Length).First();

            var colors = serviceProvider?.GetService(typeof(ColorProxyController)) as ColorProxyController;
            var slab = position.Geometry.Slab;
            var h = slab.h.get_Value(Linear.cm);
            var column = position.Pririra.DirectionOfFDB.Equals(ELatticeGirderDirection.Vertical)
                ? position.Geometry.Column.b.get_Value(Linear.cm)
                : position.Geometry.Column.a.get_Value(Linear.cm);
            var height = girder.Height / 10;
            var length = girder.Length / 10;
            var loop = girder.UpperLoopOfDiagonals / 10;
            var x0 = column + position.Pririra.DistanceToFaceOfColumn.get_Value(Linear.cm);
            double top;
            if (position.Pririra.DirectionOfLoad == EDirectionOfLoad.Compression)
            {
                top = h / 2 - slab.Co.get_Value(Linear.cm);
            }
            else
            {
                top = -h / 2 + slab.Cu.get_Value(Linear.cm) + height;
            }
            var bottom = top - height;

            AddLine(x0, top, x0 + length, top, colors);
            AddLine(x0, bottom, x0 + length, bottom, colors);
            // One diagonal pair per 20 cm bay, rising to the loop above the top chord.
            var bays = Math.Max(1, (int)Math.Round(length / 20));
            var bay = length / bays;
            for (var i = 0; i < bays; i++)
            {
                var xs = x0 + i * bay;
                AddLine(xs, bottom, xs + bay / 2, top + loop, colors);
                AddLine(xs + bay / 2, top + loop, xs + bay, bottom, colors);
            }
            Reset();
        }

        private void AddLine(double x1, double y1, double x2, double y2, ColorProxyController colors)
        {
            var line = new vp_Line();
            Add(line);
            line.SetValue(x1, y1, x2, y2);
            if (colors != null)
            {
                line.LineColor = colors.LatticeGirdersFDBIIColor;
                bindings.Add(LambdaBinding.BindOneWay(() => colors.LatticeGirdersFDBIIColor, () => line.LineColor));
            }
        }
    }
}
