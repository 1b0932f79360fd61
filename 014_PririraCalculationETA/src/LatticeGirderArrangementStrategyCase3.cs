/*
 * Lays out lattice girders for a column whose joints are turned a quarter turn from the layout the
 * base class builds. InitializeCase copies the column's sizes into shared fields, SetJointOffset
 * derives the joint offsets from them, and the two build methods read those offsets. Each build
 * method first moves the offsets into the turned frame and has the base class build the opposite
 * parallel direction. It then rotates every resulting girder 90° and restores the offsets, so
 * later calls see the original values.
 */
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System;

namespace Pririra.Calculation.ETA
{
    // structure
    //
    //     | |●●●●   ^ a1
    //     | | ●●●●  |
    //     |   b1    v
    //     |-|:::|---|-
    //     .a|   |b
    //
    // joints rotated a 90°
    //

    internal class LatticeGirderArrangementStrategyCase3 : LatticeGirderArrangementStrategyCase2
    {


        public LatticeGirderArrangementStrategyCase3()
        { }

        /// <summary>
        /// Column a and a1 feed the Y dimensions and b and b1 the X dimensions; SetJointOffset
        /// reads columnDimensionY1 and columnDimensionX1, so these fields must be set before it
        /// runs.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            edgeDistance = model.Column.c;
            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a1;
            columnDimensionX = model.Column.b;
            columnDimensionX1 = model.Column.b1;


            // The front width is b for every direction except Vertical, where it is a.
            columnFrontWidth = columnDimensionX;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                columnFrontWidth = columnDimensionY;
        }

        protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            // Starting at zero means a zero offset remains when neither joint flag is set or when
            // the alignment is neither of the two handled cases.
            offsetX0 = 0;
            offsetY0 = 0;

            // Perpendicular joints pair Horizontal with an X offset taken from a1, and Vertical
            // with a Y offset taken from b1.
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            // Worked case: with a1 = 40 and JointWidth = 10, Left gives (-40 + 10)
                            // / 2 = -15 and Right gives +15.
                            offsetX0 = (-columnDimensionY1 + model.LatticeGirder.JointWidth) / 2;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            offsetY0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = (-columnDimensionX1 + model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }

            }

            // Parallel joints swap that pairing; if both flags are true, this block runs second
            // and overwrites any offset it sets.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            offsetX0 = (-columnDimensionY1 + model.LatticeGirder.JointWidth) / 2;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            offsetY0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = (-columnDimensionX1 + model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }
            }
        }

        protected override void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, Double h)
        {
            // (x, y) becomes (y, -x), the inverse of the mapping undone below; for example (3, 5)
            // becomes (5, -3).
            var temp = offsetX0;
            offsetX0 = offsetY0;
            offsetY0 = -temp;

            // The base B builder runs with the swapped offsets, and the quarter turn below turns
            // its rows into this case's A layout.
            base.BuildArrangementsParallelB(model, h);
            
            // Every girder in every row of Arrangements turns about this same default-constructed
            // point; each item must be a LatticeGirderBase or the cast throws.
            var pivotPoint = new Vector2D();
            foreach (var row in Arrangements)
            {
                foreach (var item in row.LatticeGirders)
                {
                    ((LatticeGirderBase)item).RotateAt(90, pivotPoint);
                }
            }

            // The exchange is undone after the turn: (x, y) -> (-y, x).
            temp = offsetX0;
            offsetX0 = -offsetY0;
            offsetY0 = temp;
        }

        /// <summary>
        /// Mirrors BuildArrangementsParallelA with the directions exchanged: direction B is built
        /// by the base A builder and then turned 90°.
        /// </summary>
        protected override void BuildArrangementsParallelB(ILatticeGirderArrangementStrategyModel model, Double h)
        {


            // Same swap as in the A build, so the base builder receives offsets in the turned
            // frame.
            var temp = offsetX0;

            offsetX0 = offsetY0;
            offsetY0 = -temp;
            base.BuildArrangementsParallelA(model, h);

            var pivotPoint = new Vector2D();
            foreach (var row in Arrangements)
            {
                foreach (var item in row.LatticeGirders)
                {
                    ((Calculation.Contracts.LatticeGirderBase)item).RotateAt(90, pivotPoint);
                }
            }
            // Restores the offsets so the values from SetJointOffset survive this call; for
            // example (5, -3) returns to (3, 5).
            temp = offsetX0;
            offsetX0 = -offsetY0;
            offsetY0 = temp;


        }
    }
}
