/*
 * Builds crosswise lattice girder layouts around a rectangular column. Rows point away from the
 * two faces across Y. On both X sides there is a corner pair, evenly spaced inner girders, girders
 * within 200 beyond each corner, and further rows stepping outward until ls_req is covered.
 * BuildArrangements produces a series of candidates, each with one more inner girder in x or y
 * than the last, until the 80 spacing limit is reached in both directions. InitializeCase fills
 * the dimension fields; for vertical girders it swaps the axes, and BuildArrangements rotates
 * everything by -90 degrees at the end. The direktion field is shared scratch state, overwritten
 * by each Create method.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase1 : LatticeGirderArrangementCrosswiseStrategyCaseBase
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase1() : base()
		{ }
		#endregion

		#region "ProtectedMethods"
		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			// Horizontal case: Y takes b, X takes a and the front width is b. For vertical the
			// front width is taken from a before the swap; e.g. a=300, b=500 gives front 300,
			// Y=300, X=500.
			columnDimensionY = model.Column.b;
			columnDimensionY1 = model.Column.b1;
			columnDimensionX = model.Column.a;
			columnDimensionX1 = model.Column.a1;

			direktion = new Vector2D(1.0, 0.0);

			columnFrontWidth = columnDimensionY;
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				columnFrontWidth = columnDimensionX;

				columnDimensionY = model.Column.a;
				columnDimensionY1 = model.Column.a1;
				columnDimensionX = model.Column.b;
				columnDimensionX1 = model.Column.b1;
			}
		}

		protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
		{
			// Heights are slab depth minus both covers; a diameter term only reduces them once it
			// exceeds 9. hlu also subtracts the longitudinal diameter, so it is at most hlo. E.g.
			// h=250, co=cu=25, transverse 10, longitudinal 12 gives 199 and 187 before rounding.
			double hlo = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement - 9), -1, MidpointRounding.AwayFromZero);
			double hlu = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement + model.DiameterLongitudinalReinforcement - 9), -1, MidpointRounding.AwayFromZero);

			//distance between the outer elements
			double distance_point_x = columnDimensionX - girderWidth;
			// X spans between the outermost front girders at ±(X−girderWidth)/2; Y spans between
			// the corner girders at ±(Y+girderWidth)/2 placed in CreateElementsParallelX.
			double distance_point_y = columnDimensionY + girderWidth;

			// number of elements that are used in the loops
			int nx = MathPlus.RoundDown<int>((distance_point_x - 0.001) / model.sc);
			// Inner girder counts for spacing sc; the 0.001 keeps an exact multiple from adding
			// one, e.g. 400 at sc 200 gives 1 inner girder and two gaps of 200.
			int ny = MathPlus.RoundDown<int>((distance_point_y - 0.001) / model.sc);

			// maximum number of elements
			int nxmax = MathPlus.RoundDown<int>((distance_point_x - 0.001) / 80.0);
			// Counts at which the spacing would drop to 80; a direction stops growing there.
			int nymax = MathPlus.RoundDown<int>((distance_point_y - 0.001) / 80.0);

			bool isLastLoop = false;

			// Grows y when dy is larger or x is already at its maximum, otherwise grows x. When
			// both are at their maxima it returns true once more with isLastLoop set, so one final
			// layout is built, and false on the next call.
			Func<bool> increment = () =>
			{
				double dx = distance_point_x / (nx + 1);
				double dy = distance_point_y / (ny + 1);

				if (isLastLoop)
					return false;

				if (ny < nymax && (dx < dy || nx == nxmax))
				{
					ny += 1;
				}
				else if (nx < nxmax)
				{
					nx += 1;
				}
				else
				{
					isLastLoop = true;
				}

				return true;
			};

			do
			{
				// Every pass appends a new candidate, so Arrangements ends with one layout per
				// step of increment.
				LatticeGirderArrangement a = new LatticeGirderArrangement();
				Arrangements.Add(a);

				CreateElementsParallelY(model, a, hlu, nx);
				CreateElementsParallelX(model, a, hlo, ny, isLastLoop);

				//Sort the order of the girders to display and print the numbers
				a.LatticeGirders = a.LatticeGirders.OrderBy(n => ((ISimpleLatticeGirder)n).BasePoint.Y).ThenBy(n => ((ISimpleLatticeGirder)n).BasePoint.X).ToList();

			} while (increment());

			// Undoes the axis swap from InitializeCase by rotating each girder of every candidate
			// about the origin.
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				var rotationCenter = new Vector2D();
				foreach (var arrangement in Arrangements)
					foreach (var girder in arrangement.LatticeGirders)
						(girder as LatticeGirderBase).RotateAt(-90, rotationCenter);
			}
		}
		#endregion

		#region "PrivateMethods"
		/// <summary>
		/// Rounds ls minus the diagonal distance up to a 200 step, adds one more step and never
		/// goes below minGirderLength; e.g. with a diagonal distance of 100, ls 650 gives
		/// ceil(2.75)+1 = 4 steps, 800.
		/// </summary>
		private double GirderLengthFrontOfColumn(double ls)
		{
			return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200.0) + 1) * 200.0);
		}

		private void CreateElementsParallelY(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double height, int count)
		{
			// Places count+2 girders from startX to -startX; e.g. X=500, girderWidth 100, count 1
			// gives spacing 200 at -200, 0 and 200.
			double xDistance = (columnDimensionX - girderWidth) / (count + 1);
			double distanceToFace = model.LatticeGirder.DistanceToFaceOfColumn;
			double startX = (-columnDimensionX + girderWidth) / 2.0;

			double length = GirderLengthFrontOfColumn(model.ls_req);
			// MinLength comes from 1.125 d_crit through the same rounding.
			double minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

			direktion.X = 0.0;
			direktion.Y = 1.0;

			for (int k = 0; k <= count + 1; k++)
			{
				LatticeGirderFDBII upper = new LatticeGirderFDBII(
					new Vector2D(startX + k * xDistance, columnDimensionY / 2.0 + distanceToFace),
					new Vector2D(direktion),
					length,
					height,
					model.LatticeGirder.UpperLoopOfDiagonals,
					(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = true, MinLength = minLength, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(upper);

				// Mirror of upper below the column, pointing in -Y.
				LatticeGirderFDBII lower = new LatticeGirderFDBII(
					new Vector2D(startX + k * xDistance, -columnDimensionY / 2.0 - distanceToFace),
					new Vector2D(direktion * -1.0),
					length,
					height,
					model.LatticeGirder.UpperLoopOfDiagonals,
					(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = true, MinLength = minLength, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(lower);
			}

			// Each face row is shortened on its own: girders above the origin, then those below.
			if (model.ElementStaggering)
			{
				LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => ((ISimpleLatticeGirder)n).BasePoint.Y > 0.0).ToList());
				LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => ((ISimpleLatticeGirder)n).BasePoint.Y < 0.0).ToList());
			}
		}

		/// <summary>
		/// Side 0 sits at +X/2 and points +X; side 1 sits at -X/2 and points -X. Each side gets
		/// corner girders, inner girders, besides girders and outer rows, and then its staggered
		/// set is shortened; the outer rows are not part of that set.
		/// </summary>
		private void CreateElementsParallelX(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double height, int countInside, bool isLastLoop)
		{
			for (int side = 0; side <= 1; side++)
			{
				// Recomputed per side because the outer-row loop below overwrites length.
				double length = GirderLengthFrontOfColumn(model.ls_req);
				double minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

				direktion.X = 1.0;
				direktion.Y = 0.0;

				// Flips the shared field in place for the second side.
				if (side == 1)
					direktion *= -1;

				double positionXOfGirders = (side == 0 ? columnDimensionX / 2.0 : -columnDimensionX / 2.0);

				LatticeGirderFDBII g11 = new LatticeGirderFDBII(
					new Vector2D(positionXOfGirders, (columnDimensionY + girderWidth) / 2.0),
					new Vector2D(direktion),
					length,
					height,
					model.LatticeGirder.UpperLoopOfDiagonals,
					(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = false, MinLength = minLength, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(g11);

				LatticeGirderFDBII g12 = new LatticeGirderFDBII(
					new Vector2D(positionXOfGirders, -(columnDimensionY + girderWidth) / 2.0),
					new Vector2D(direktion),
					length,
					height,
					model.LatticeGirder.UpperLoopOfDiagonals,
					(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = false, MinLength = minLength, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(g12);

				// Collects the girders eligible for shortening; outer rows added later are left
				// out.
				List<ILatticeGirder> elementStaggeringGirders = new List<ILatticeGirder>() { g12, g11 };

				// Splits the corner gap evenly; e.g. Y=500, girderWidth 100 puts the corners at
				// ±300, and countInside 2 places girders at -100 and 100.
				double yDistance = (g11.BasePoint - g12.BasePoint).Length / (countInside + 1);
				for (int i = 0; i < countInside; i++)
				{
					LatticeGirderFDBII g2 = new LatticeGirderFDBII(
						new Vector2D(positionXOfGirders, g12.BasePoint.Y + ((i + 1) * yDistance)),
						new Vector2D(direktion),
						length,
						height,
						model.LatticeGirder.UpperLoopOfDiagonals,
						(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = true, MinLength = minLength, IsFrontOfColumn = true };
					arrangement.LatticeGirders.Add(g2);

					elementStaggeringGirders.Add(g2);
				}

				for (int j = 0; j <= 1; j++)
				{
					// Reset for j=1, since the j=0 outer rows may have replaced length.
					length = GirderLengthFrontOfColumn(model.ls_req);
					minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

					int besidesCount = 0;
					if (!isLastLoop)
					{
						// Finds the smallest count at which the 200 band and 1.125 d minus half a
						// girder width, each split into count+1 gaps, both fit within sc. E.g. sc
						// 100, d 200, girderWidth 100: 199.999 and 175 exceed 100 at count 0; at 1
						// they are 99.9995 and 87.5, so the count is 1.
						while (199.999 / (besidesCount + 1) > model.sc || ((1.125 * model.Slab.d - (girderWidth / 2.0)) / (besidesCount + 1)) > model.sc)
						{
							besidesCount++;
						}
					}
					else
					{
						// The final candidate always uses two, independent of sc.
						besidesCount = 2;
					}
					// besidesCount+1 girders fill the band, the last exactly 200 beyond the
					// corner; e.g. count 1 places them 100 and 200 out.
					yDistance = 200.0 / (besidesCount + 1);
					for (int i = 0; i <= besidesCount; i++)
					{
						LatticeGirderFDBII g3 = new LatticeGirderFDBII(
							new Vector2D(positionXOfGirders, (j == 0 ? 1 : -1) * (((columnDimensionY + girderWidth) / 2.0) + ((i + 1) * yDistance))),
							new Vector2D(direktion),
							length,
							height,
							model.LatticeGirder.UpperLoopOfDiagonals,
							(model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)) { IsInZoneC = false, MinLength = minLength, IsFrontOfColumn = true };
						arrangement.LatticeGirders.Add(g3);
						elementStaggeringGirders.Add(g3);
					}

					double maxHeightDifference = 400.0;
					bool hasShortened = false;
					bool isAlreadyLastInLoop = false;
					// Starts at the last besides girder.
					double positionCurrent = ((columnDimensionY + girderWidth) / 2.0) + 200.0;
					// Girders are placed only in the else branch, 400 further each time. The
					// shortened branch only moves positionCurrent to the end target and sets
					// isAlreadyLastInLoop, after which placed girders are marked outermost. The
					// loop ends once that flag is set and another axisDistance step would pass
					// ls_req beyond the column face.
					while (positionCurrent + axisDistance - columnDimensionY / 2.0 <= model.ls_req || !isAlreadyLastInLoop)
					{
						if (positionCurrent - (girderWidth / 2.0) + 300.0 - columnDimensionY / 2.0 > model.ls_req)
						{
							double posOldtemp = positionCurrent;

							// The target is ls_req past the column face, less a quarter girder
							// width.
							positionCurrent = columnDimensionY / 2.0 + model.ls_req - girderWidth / 4.0;

							// Records whether the final jump is shorter than the 400 step; used
							// below to cut the next girder to minimum length.
							hasShortened = (positionCurrent - posOldtemp) < maxHeightDifference;

							if ((positionCurrent - posOldtemp) < axisDistance)
								positionCurrent = posOldtemp + axisDistance;

							// The jump is at least axisDistance and is rounded up to a multiple of
							// 200 from the old position; e.g. a jump of 250 becomes 400.
							positionCurrent = posOldtemp + (MathPlus.RoundUp<int>((positionCurrent - posOldtemp) / 200.0) * 200);

							isAlreadyLastInLoop = true;
						}
						else
						{
							positionCurrent += maxHeightDifference;

							// With staggering, length follows the virtual BesidesGirderLength,
							// which cases 5, 6, 7 and 10 override for their own geometry.
							length = model.ElementStaggering ? BesidesGirderLength(Math.Abs(positionXOfGirders), positionCurrent, model.ls_req) : length;

							if (model.ElementStaggering && hasShortened && (offsetY0 > -1.0))
							{
								length = minGirderLength;
							}

							LatticeGirderFDBII g4 = new LatticeGirderFDBII(
								new Vector2D(positionXOfGirders, j == 0 ? positionCurrent : -positionCurrent),
								new Vector2D(direktion),
								length,
								height,
								model.LatticeGirder.UpperLoopOfDiagonals,
								false) { MinLength = minLength, IsOutermostGirder = isAlreadyLastInLoop };

							arrangement.LatticeGirders.Add(g4);
						}
					}
				}

				// Shortening runs once per side over both j bands together.
				LatticeGirderShortenX(model, elementStaggeringGirders);
			}
		}

		/// <summary>
		/// Two corners and one besides girder per band are always present, so at least one more is
		/// needed here. wis carries a 0.001 tolerance, e.g. d_crit 120 gives 300.001. With exactly
		/// five girders, only the middle one is shortened, and only when its sorted neighbours are
		/// closer than wis.
		/// </summary>
		private void LatticeGirderShortenX(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
		{
			if (IsGradingOfGirdersAllowed && model.ElementStaggering && elementStaggeringGirders.Count > 4)
			{
				double wis = Math.Min(2.50 * model.Slab.d_crit, 400.0) + 0.001;
				elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => ((ISimpleLatticeGirder)n).BasePoint.Y).ToList();
				if (elementStaggeringGirders.Count == 5)
				{
					if ((((ISimpleLatticeGirder)elementStaggeringGirders[3]).BasePoint - ((ISimpleLatticeGirder)elementStaggeringGirders[1]).BasePoint).Length < wis)
					{
						(elementStaggeringGirders[2] as LatticeGirderBase).Shorten();
					}
					return;
				}

				ShortenAlternating(elementStaggeringGirders, wis);
			}
		}

		/// <summary>
		/// Front rows are sorted along X and need at least three girders.
		/// </summary>
		private void LatticeGirderShortenY(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
		{
			if (IsGradingOfGirdersAllowed && model.ElementStaggering && elementStaggeringGirders.Count > 2)
			{
				double wis = Math.Min(2.50 * model.Slab.d_crit, 400.0) + 0.001;
				elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => ((ISimpleLatticeGirder)n).BasePoint.X).ToList();

				ShortenAlternating(elementStaggeringGirders, wis);
			}
		}

		/// <summary>
		/// Works inward from both ends of the sorted list and shortens every odd-positioned girder
		/// whose two neighbours lie closer than wis. E.g. with 7 girders, indices 1, 3 and 5 are
		/// candidates; with 6, indices 1 and 4.
		/// </summary>
		private static void ShortenAlternating(List<ILatticeGirder> sortedGirders, double wis)
		{
			// For an odd count first takes the middle index, so the middle girder is handled by
			// the first pass.
			int first = sortedGirders.Count / 2;
			int last = sortedGirders.Count / 2;
			if ((first + last) < sortedGirders.Count)
				first = first + 1;

			for (var i = 1; i < first; i++)
			{
				if (i % 2 == 1 && (((ISimpleLatticeGirder)sortedGirders[i + 1]).BasePoint - ((ISimpleLatticeGirder)sortedGirders[i - 1]).BasePoint).Length < wis)
				{
					(sortedGirders[i] as LatticeGirderBase).Shorten();
				}
			}

			for (var i = 1; i < last; i++)
			{
				if (i % 2 == 1 && (((ISimpleLatticeGirder)sortedGirders[sortedGirders.Count - i]).BasePoint - ((ISimpleLatticeGirder)sortedGirders[sortedGirders.Count - i - 2]).BasePoint).Length < wis)
				{
					(sortedGirders[sortedGirders.Count - i - 1] as LatticeGirderBase).Shorten();
				}
			}
		}
		#endregion
	}
}
