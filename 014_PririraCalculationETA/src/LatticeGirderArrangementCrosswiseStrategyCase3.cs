/*
 * Lays out lattice girders crosswise for a third column case by reusing the second case's
 * calculation on a rotated setup. InitializeCase picks which column side serves as the Y and front
 * dimension according to the girder direction. BuildArrangements temporarily flips the girder
 * direction and puts Column.c in place of Column.e, then runs the base build. It restores e, turns
 * every resulting girder by 90 and flips the direction back, so the model ends as it started.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System.ComponentModel.Composition;
using static System.Math;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// NonShared makes MEF create a new instance per import, so the column fields set per
    /// calculation are not shared between users.
    /// </summary>
    [Export(typeof(ILatticeGirderArrangementCrosswiseStrategy)), PartCreationPolicy(CreationPolicy.NonShared)]
    class LatticeGirderArrangementCrosswiseStrategyCase3 : LatticeGirderArrangementCrosswiseStrategyCase2
    {
        #region Construction and Destruction

        /// <summary>
        /// Initializes a new instance of the LatticeGirderArrangementCrosswiseStrategyCase3 class.
        /// </summary>
        public LatticeGirderArrangementCrosswiseStrategyCase3() : base()
        {
        }

        #endregion

        #region Override/Implement Strategy

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;
            direktion = new Vector2D(1, 0);

            // The front width always ends equal to the final columnDimensionY: b for horizontal
            // girders, a for vertical ones.
            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                columnFrontWidth = columnDimensionX;

            // Vertical girders swap the axes, so a becomes Y and b becomes X.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnDimensionY = model.Column.a;
                columnDimensionY1 = model.Column.a1;
                columnDimensionX = model.Column.b;
                columnDimensionX1 = model.Column.b1;
            }
        }

        /// <summary>
        /// Performs calculation of all arrangements.
        /// </summary>
        /// <param name="model">The model on which the calculation bases.</param>
        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            var radianAngle = 0.0;

            // Toggling the direction makes the base class compute as for the perpendicular
            // orientation; values other than Horizontal and Vertical stay unchanged.
            var temp = model.LatticeGirder.Direction;
            switch (temp)
            {
                case ELatticeGirderDirection.Horizontal:
                    model.LatticeGirder.Direction = ELatticeGirderDirection.Vertical;
                    break;
                case ELatticeGirderDirection.Vertical:
                    model.LatticeGirder.Direction = ELatticeGirderDirection.Horizontal;
                    break;
            }

            // The base run sees c in place of e; e is put back right after it.
            radianAngle = model.Column.e;
            model.Column.e = model.Column.c;
            base.BuildArrangements(model);
            model.Column.e = radianAngle;

            // The base layout is turned back by 90 about a default-constructed point.
            Vector2D target = new Vector2D();
            foreach (var item in Arrangements)
            {
                foreach (var subitem in item.LatticeGirders)
                {
                    ((LatticeGirderBase)subitem).RotateAt(90, target);
                }
            }

            // This second toggle undoes the first, restoring the caller's direction.
            temp = model.LatticeGirder.Direction;
            switch (temp)
            {
                case ELatticeGirderDirection.Horizontal:
                    model.LatticeGirder.Direction = ELatticeGirderDirection.Vertical;
                    break;
                case ELatticeGirderDirection.Vertical:
                    model.LatticeGirder.Direction = ELatticeGirderDirection.Horizontal;
                    break;
            }
        }

        #endregion //Override/Implement Strategy
    }
}
