/*
 * Builds a series of candidate lattice girder layouts around a column, each denser than the last,
 * with the column centre as the origin. InitializeCase fills the column dimension fields, swapping
 * a and b for a vertical girder direction. BuildArrangements then calls CreateElementsParallelY
 * and then CreateElementsParallelX on each fresh LatticeGirderArrangement, raising the inner
 * girder counts between passes. Both creators share the inherited fields direktion, girderWidth
 * and axisDistance together with the column dimensions, and use GirderLengthFrontOfColumn for
 * lengths. Girders are placed at a fine zone-3 spacing over the 200 next to the column and at 400
 * spacing further out, and the staggering helpers shorten alternating girders.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
	internal class LatticeGirderArrangementCrosswiseStrategyCase4 : LatticeGirderArrangementCrosswiseStrategyCaseBase
	{
		public LatticeGirderArrangementCrosswiseStrategyCase4()
		{
		}

		/// <summary>
		/// Margin kept from an edge: 30 plus half the girder width, e.g. 70 for an 80 wide girder.
		/// It is subtracted from the Column.e or Column.c distance to get the trimming limits, and
		/// derived cases can override it.
		/// </summary>
		protected virtual double LimitDeltaOnEdge()
		{
			return 30 + girderWidth / 2;
		}

		/// <summary>
		/// Must run before BuildArrangements, because it fills the dimension fields used there. For
		/// a vertical direction a and b are swapped, so the layout is built with swapped axes and
		/// turned at the end of BuildArrangements, while columnFrontWidth is taken from the values
		/// before the swap.
		/// </summary>
		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			columnDimensionY = model.Column.b;
			columnDimensionY1 = model.Column.b1;
			columnDimensionX = model.Column.a;
			columnDimensionX1 = model.Column.a1;
			// direktion is shared state that each creator resets before placing girders.
			direktion = new Vector2D(1, 0);

			columnFrontWidth = columnDimensionY;
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				columnFrontWidth = columnDimensionX;
			}

			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				columnDimensionY = model.Column.a;
				columnDimensionY1 = model.Column.a1;
				columnDimensionX = model.Column.b;
				columnDimensionX1 = model.Column.b1;
			}
		}

		#region Build Layouts
		protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
		{
			// Girder height for the X-parallel girders: slab depth less both covers and less any
			// excess of the transverse bar diameter over 9, passed through MathPlus.Round with -1
			// digits. offsetY also counts the longitudinal diameter in that excess.
			double offsetX = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement - 9), -1, MidpointRounding.AwayFromZero);
			double offsetY = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement + model.DiameterLongitudinalReinforcement - 9), -1, MidpointRounding.AwayFromZero);

			// Inner spans: along X it is the column width less one girder width, and along Y it is
			// the column width plus one girder width, which is the distance between the near and
			// far X girders.
			double checkValueX = (columnDimensionX - girderWidth);
			double checkValueY = (columnDimensionY + girderWidth);

			// Start counts use spacing sc and the maxima use spacing 80. The 0.001 stops an exact
			// multiple from adding a girder: a span of 400 with sc 200 gives 399.999/200, which
			// rounds down to 1, not 2.
			int count_x = MathPlus.RoundDown<int>((checkValueX - 0.001) / model.sc);
			int count_y = MathPlus.RoundDown<int>((checkValueY - 0.001) / model.sc);
			int count_x_max = MathPlus.RoundDown<int>((checkValueX - 0.001) / 80);
			int count_y_max = MathPlus.RoundDown<int>((checkValueY - 0.001) / 80);
			// Captured by afterRun and passed to both creators. Once it is true, the zone-3 counts
			// are fixed at 2 and that pass is the last.
			bool isLastLoop = false;

			// Chooses the counts for the next pass. Y gains a girder while it is below its maximum
			// and either the X spacing is already smaller or X is at its maximum; otherwise X
			// gains one. When both are at their maximum, one more pass runs with isLastLoop set
			// and then false ends the loop. Example: spans 320 and 480 with counts 1 and 1 give
			// spacings 160 and 240, so count_y rises.
			Func<bool> afterRun = () =>
			{
				double tempDistanceX = checkValueX / (count_x + 1);
				double tempDistanceY = checkValueY / (count_y + 1);

				if (!isLastLoop)
					if (count_y < count_y_max && (tempDistanceX < tempDistanceY || (count_x == count_x_max)))
						count_y++;
					else if (count_x < count_x_max)
						count_x++;
					else
						isLastLoop = true;
				else
					return false;

				return true;
			};

			// Each pass appends one arrangement. The Y creator runs first, so the trimming filters
			// in CreateElementsParallelX also remove its girders.
			do
			{
				LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
				Arrangements.Add(arrangement);

				CreateElementsParallelY(model, arrangement, offsetY, count_x, isLastLoop);
				CreateElementsParallelX(model, arrangement, offsetX, count_y, isLastLoop);

				// Sorted by Y and then X, so the order does not depend on the order of creation.
				arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.Y).ThenBy(n => n.BasePoint.X).ToList();
			}
			while (afterRun());

			// Vertical layouts were built with swapped column axes, so every girder is turned by
			// RotateAt(-90) about the origin, the column centre.
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				Vector2D rotationCenter = new Vector2D();

				foreach (var arrangement in Arrangements)
				{
					foreach (var girder in arrangement.LatticeGirders)
					{
						((LatticeGirderBase)girder).RotateAt(-90, rotationCenter);
					}
				}
			}
		}

		/// <summary>
		/// Works in whole 200 steps: ls less girderDiagonalDistance, divided by 200 and rounded up,
		/// plus one step, and never below minGirderLength. With ls 650 and girderDiagonalDistance
		/// 200, 450/200 rounds up to 3, giving 800.
		/// </summary>
		private double GirderLengthFrontOfColumn(double ls)
		{
			return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200) + 1) * 200.0);
		}

		private void CreateElementsParallelY(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double h, int count, bool isLastLoop)
		{
			// count inner girders plus two outer ones split the span evenly from firstFrontXCoord
			// to its mirror; a span of 320 with count 1 gives -160, 0 and 160.
			var distanceBetweenInsideSpan = (columnDimensionX - girderWidth) / (count + 1);
			var distanceToFaceOfColumn = model.LatticeGirder.DistanceToFaceOfColumn;
			var firstFrontXCoord = (-columnDimensionX + girderWidth) / 2;
			// length reaches ls_req, while lengthZone3, taken from 1.125 d_crit, becomes each
			// girder's MinLength.
			var length = GirderLengthFrontOfColumn(model.ls_req);
			var lengthZone3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

			//Create FrontGirders
			direktion.X = 0;
			direktion.Y = 1;
			// Front girders sit distanceToFaceOfColumn off the face: on the positive Y face
			// pointing +Y for the vertical direction, otherwise on the negative face pointing -Y.
			for (int i = 0; i <= count + 1; i++)
			{
				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
					arrangement.LatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(firstFrontXCoord + i * distanceBetweenInsideSpan, columnDimensionY / 2 + distanceToFaceOfColumn), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = true, MinLength = lengthZone3, IsFrontOfColumn = true });
				else
					arrangement.LatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(firstFrontXCoord + i * distanceBetweenInsideSpan, -columnDimensionY / 2 - distanceToFaceOfColumn), new Vector2D(direktion * -1), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = true, MinLength = lengthZone3, IsFrontOfColumn = true });
			}

			// Split by side of the X axis so staggering acts per face; each helper call does
			// nothing with two girders or fewer.
			if (model.ElementStaggering)
			{
				LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => n.BasePoint.Y > 0).ToList());
				LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => n.BasePoint.Y < 0).ToList());
			}

			// If the lattice girders are lying on the longitudinal direction, than create additional transverse girders.
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				for (int k = 0; k < 1; k++)
				{
					direktion.X = 0;
					direktion.Y = 1;
					if (k == 1)
						direktion *= -1;

					double sideFactor = k == 0 ? columnDimensionY / 2 : -columnDimensionY / 2;
					length = GirderLengthFrontOfColumn(model.ls_req);
					lengthZone3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

					// count2 becomes the smallest value at which both 200 and 1.125 d less half
					// the girder width, divided by count2+1, fit within sc. With sc 100, d 200 and
					// girder width 80, the value 0 fails (199.999 > 100), while 1 gives 99.99 and
					// 92.5, so count2 is 1 and the spacing is 100.
					int count2 = 0;
					if (!isLastLoop)
						while ((199.999 / (count2 + 1)) > model.sc || (1.125 * model.Slab.d - girderWidth / 2) / (count2 + 1) > model.sc)
							count2++;
					else
						count2 = 2;

					double zone3Distance = 200.0 / (count2 + 1);

					// count2+1 girders go past the inner girder axis in zone3Distance steps
					// covering 200; all but the outermost are shortened.
					List<ILatticeGirder> FrontInCenter = new List<ILatticeGirder>();
					for (int i = 0; i <= count2; i++)
					{
						LatticeGirderFDBII currZone3 = new LatticeGirderFDBII(new Vector2D(-((columnDimensionX - girderWidth) / 2 + (i + 1) * zone3Distance), sideFactor), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = false, MinLength = lengthZone3, IsFrontOfColumn = true };
						arrangement.LatticeGirders.Add(currZone3);
						if (i != count2)
							FrontInCenter.Add(currZone3);
					}
					FrontInCenter.OfType<LatticeGirderBase>().ToList().ForEach(n => n.Shorten());
					var distance2 = 400;
					var distance2Reached = false;
					// Outer girders continue at 400 spacing from the last zone-3 position.
					var distance2Current = (columnDimensionX - girderWidth) / 2 + distance2 / 2;

					while (distance2Current + axisDistance - columnDimensionX / 2 <= model.ls_req || !distance2Reached)
					{
						// A girder is added 400 further on while that step plus girderWidth/4
						// stays within ls_req past the face. Otherwise no girder is added: the end
						// position is set ls_req less girderWidth/4 past the face, at least
						// axisDistance beyond the previous position and rounded up to 200 steps
						// from it. Previous 500 with end 770 gives a gap of 270, rounded up to
						// 400, so 900.
						if (distance2Current + distance2 + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
						{
							var prevDistance2Current = distance2Current;
							distance2Current = columnDimensionX / 2 + model.ls_req - girderWidth / 4;
							if (distance2Current - prevDistance2Current < axisDistance)
								distance2Current = prevDistance2Current + axisDistance;
							distance2Current = prevDistance2Current + MathPlus.RoundUp<int>((distance2Current - prevDistance2Current) / 200) * 200;

							distance2Reached = true;
						}
						else
						{
							distance2Current += distance2;
							LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-distance2Current, sideFactor), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, false) { MinLength = lengthZone3, IsOutermostGirder = distance2Reached };
							arrangement.LatticeGirders.Add(girder);
						}
					}
				}

				// Removes from the whole arrangement every girder lying further towards -X than
				// Column.e past the face, less LimitDeltaOnEdge.
				var LimitLongElement = columnDimensionX / 2 + model.Column.e - LimitDeltaOnEdge();
				foreach (var latticeGirder in arrangement.LatticeGirders.Where(n => n.BasePoint.X < -LimitLongElement).ToList())
					arrangement.LatticeGirders.Remove(latticeGirder);
			}
		}

		/// <summary>
		/// Builds the positive-X side: near and far girders at the Y span edges, countInside evenly
		/// between them, and zone-3 and 400-spaced girders beyond each edge. It then shortens and
		/// trims, and for the horizontal direction adds transverse girders on the negative Y face.
		/// </summary>
		private void CreateElementsParallelX(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double h, int countInside, bool isLastLoop)
		{
			// Create 2 X-GIRDERS
			for (int k = 0; k < 1; k++)
			{
				if (k == 1 && model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
					break;

				var length = GirderLengthFrontOfColumn(model.ls_req);
				var lengthZone3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

				direktion.X = 1;
				direktion.Y = 0;
				if (k == 1)
					direktion *= -1;

				double sideFactor = k == 0 ? columnDimensionX / 2 : -columnDimensionX / 2;
				LatticeGirderFDBII far = new LatticeGirderFDBII(new Vector2D(sideFactor, (columnDimensionY + girderWidth) / 2), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = false, MinLength = lengthZone3, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(far);

				LatticeGirderFDBII near = new LatticeGirderFDBII(new Vector2D(sideFactor, -(columnDimensionY + girderWidth) / 2), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = false, MinLength = lengthZone3, IsFrontOfColumn = true };
				arrangement.LatticeGirders.Add(near);

				// Inside lattice girders parallel x direction
				List<ILatticeGirder> staggeringParall2y1 = new List<ILatticeGirder> { near, far };
				// Spacing is (colY + girderWidth)/(countInside+1); 480 with 2 inner girders gives
				// 160.
				double partDistanceInside = ((far.BasePoint - near.BasePoint).Length) / (countInside + 1);
				for (int i = 0; i < countInside; i++)
				{
					LatticeGirderFDBII currZone3 = new LatticeGirderFDBII(new Vector2D(sideFactor, near.BasePoint.Y + (i + 1) * partDistanceInside), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = true, MinLength = lengthZone3, IsFrontOfColumn = true };
					arrangement.LatticeGirders.Add(currZone3);
					staggeringParall2y1.Add(currZone3);
				}

				// Create outside lattice girders parallel x direction
				for (int j = 0; j <= 1; j++)
				{
					length = GirderLengthFrontOfColumn(model.ls_req);
					lengthZone3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

					//Create new girders front of column
					int count2 = 0;
					if (!isLastLoop)
						while ((199.999 / (count2 + 1)) > model.sc || (1.125 * model.Slab.d - girderWidth / 2) / (count2 + 1) > model.sc)
							count2++;
					else
						count2 = 2;

					double zone3Distance = 200.0 / (count2 + 1);

					for (int i = 0; i <= count2; i++)
					{
						LatticeGirderFDBII girderZone3 = new LatticeGirderFDBII(new Vector2D(sideFactor, ((j == 0 ? 1 : -1)) * ((columnDimensionY + girderWidth) / 2 + (i + 1) * zone3Distance)), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = false, MinLength = lengthZone3, IsFrontOfColumn = true };
						arrangement.LatticeGirders.Add(girderZone3);
						staggeringParall2y1.Add(girderZone3);
					}

					var distance2 = 400;
					var distance2Reached = false;
					var areAllGirdersBuild = false;
					// Starts at the last zone-3 position, 200 past the far girder axis.
					var distance2CurrentYcoordinat = (columnDimensionY + girderWidth) / 2 + 200;

					while (distance2CurrentYcoordinat + axisDistance - (columnDimensionY) / 2 <= model.ls_req || !areAllGirdersBuild)
					{
						// Ends once another step would pass ls_req beyond the face, using a 300
						// margin less half the girder width. The end position follows the
						// axisDistance and 200-step rules, and distance2Reached records whether
						// the raw gap was below 400 before those adjustments.
						if (distance2CurrentYcoordinat - girderWidth / 2 + 300 - (columnDimensionY) / 2 > model.ls_req)
						{
							var prevDistanceCurrentYcoordinat = distance2CurrentYcoordinat;
							distance2CurrentYcoordinat = columnDimensionY / 2 + model.ls_req - girderWidth / 4;
							distance2Reached = (distance2CurrentYcoordinat - prevDistanceCurrentYcoordinat < distance2);
							if (distance2CurrentYcoordinat - prevDistanceCurrentYcoordinat < axisDistance)
								distance2CurrentYcoordinat = prevDistanceCurrentYcoordinat + axisDistance;
							distance2CurrentYcoordinat = prevDistanceCurrentYcoordinat + MathPlus.RoundUp<int>((distance2CurrentYcoordinat - prevDistanceCurrentYcoordinat) / 200) * 200;

							areAllGirdersBuild = true;
						}
						else
						{
							distance2CurrentYcoordinat += distance2;

							// With staggering, the length comes from BesidesGirderLength for this
							// position, and it drops to minGirderLength once the gap flag is set
							// and offsetY0 is above -1.
							length = model.ElementStaggering ? BesidesGirderLength(Math.Abs(sideFactor), distance2CurrentYcoordinat, model.ls_req) : length;
							if (model.ElementStaggering && distance2Reached && offsetY0 > -1)
							{
								length = minGirderLength;
							}
							LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(sideFactor, j == 0 ? distance2CurrentYcoordinat : -distance2CurrentYcoordinat), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, false) { MinLength = lengthZone3, IsOutermostGirder = areAllGirdersBuild };
							arrangement.LatticeGirders.Add(girder);
						}
					}
				}

				// Shortening runs before trimming, so girders removed below may already be
				// shortened.
				LatticeGirderShortenX(model, staggeringParall2y1);

				// For the horizontal direction the limit uses Column.e on positive Y; otherwise it
				// uses Column.c on negative Y. Both are reduced by LimitDeltaOnEdge and apply to
				// every girder in the arrangement.
				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
				{
					var LimitTransverseBottomElement = columnDimensionY / 2 + model.Column.e - LimitDeltaOnEdge();
					var delLatticeGirder = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > LimitTransverseBottomElement).ToList();
					foreach (var latticeGirder in delLatticeGirder)
						arrangement.LatticeGirders.Remove(latticeGirder);

				}
				else
				{
					var LimitTransverseBottomElement = -(columnDimensionY / 2 + model.Column.c - LimitDeltaOnEdge());
					var delLatticeGirder = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < LimitTransverseBottomElement).ToList();
					foreach (var latticeGirder in delLatticeGirder)
						arrangement.LatticeGirders.Remove(latticeGirder);
				}

				// Adds transverse girders on the negative Y face pointing -Y, stepping towards
				// negative X with the same zone-3 and 400 scheme, and trims them against Column.c.
				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
				{
					for (int j = 0; j < 1; j++)
					{
						direktion.X = 0;
						direktion.Y = -1;
						if (j == 1)
							direktion *= -1;

						sideFactor = j == 0 ? -columnDimensionY / 2 : columnDimensionY / 2;
						length = GirderLengthFrontOfColumn(model.ls_req);
						lengthZone3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

						var count2 = 0;
						if (!isLastLoop)
							while ((199.999 / (count2 + 1)) > model.sc || (1.125 * model.Slab.d - girderWidth / 2) / (count2 + 1) > model.sc)
								count2++;
						else
							count2 = 2;

						var zone3Distance = 200.0 / (count2 + 1);
						staggeringParall2y1 = new List<ILatticeGirder>();
						for (int i = 0; i <= count2; i++)
						{
							var currZone3 = new LatticeGirderFDBII(new Vector2D(-((columnDimensionX - girderWidth) / 2 + (i + 1) * zone3Distance), sideFactor), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = false, MinLength = lengthZone3, IsFrontOfColumn = true };
							arrangement.LatticeGirders.Add(currZone3);
							if (i != count2)
								staggeringParall2y1.Add(currZone3);
						}
						staggeringParall2y1.OfType<LatticeGirderBase>().ToList().ForEach(n => n.Shorten());
						var distance2 = 400;
						var distance2Reached = false;
						var distance2Current = (columnDimensionX - girderWidth) / 2 + distance2 / 2;

						while (distance2Current + axisDistance - columnDimensionX / 2 <= model.ls_req || !distance2Reached)
						{
							if (distance2Current + distance2 + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
							{
								var prevDistance2Current = distance2Current;
								distance2Current = columnDimensionX / 2 + model.ls_req - girderWidth / 4;
								if (distance2Current - prevDistance2Current < axisDistance)
									distance2Current = prevDistance2Current + axisDistance;
								distance2Current = prevDistance2Current + MathPlus.RoundUp<int>((distance2Current - prevDistance2Current) / 200) * 200;

								distance2Reached = true;
							}
							else
							{
								distance2Current += distance2;
								LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-distance2Current, sideFactor), new Vector2D(direktion), length, h, model.LatticeGirder.UpperLoopOfDiagonals, false) { MinLength = lengthZone3, IsOutermostGirder = distance2Reached };
								arrangement.LatticeGirders.Add(girder);
							}
						}
					}

					var LimitLongElement = columnDimensionX / 2 + model.Column.c - LimitDeltaOnEdge();
					foreach (var latticeGirder in arrangement.LatticeGirders.Where(n => n.BasePoint.X < -LimitLongElement).ToList())
						arrangement.LatticeGirders.Remove(latticeGirder);
				}
			}
		}
		#endregion

		#region Helper
		/// <summary>
		/// Acts only when grading is allowed, staggering is on and there are more than four
		/// girders. Sorted by Y, alternate girders from each end are shortened when their two
		/// neighbours lie closer than min(2.5 d_crit, 400). With five girders, only the middle one
		/// is tested.
		/// </summary>
		private void LatticeGirderShortenX(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
		{
			if (IsGradingOfGirdersAllowed && model.ElementStaggering && elementStaggeringGirders.Count > 4)
			{
				var xStaggeringLimit = Math.Min(2.5 * model.Slab.d_crit, 400) + 0.001;
				elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => n.BasePoint.Y).ToList();

				if (elementStaggeringGirders.Count == 5)
				{
					if ((elementStaggeringGirders[3].BasePoint - elementStaggeringGirders[1].BasePoint).Length < xStaggeringLimit)
						(elementStaggeringGirders[2] as LatticeGirderBase).Shorten();
				}
				else
				{
					// backCount takes the middle of an odd count. With seven girders, indices 1
					// and 3 are tested from the low end and index 5 from the high end; with six,
					// indices 1 and 4 are tested, and the end girders always keep their full
					// length.
					int backCount = elementStaggeringGirders.Count / 2;
					int frontCount = elementStaggeringGirders.Count / 2;
					if (backCount + frontCount < elementStaggeringGirders.Count)
						backCount++;

					for (int i = 1; i < backCount; i++)
					{
						if (i % 2 == 1 && (elementStaggeringGirders[i + 1].BasePoint - elementStaggeringGirders[i - 1].BasePoint).Length < xStaggeringLimit)
							(elementStaggeringGirders[i] as LatticeGirderBase).Shorten();
					}
					for (int i = 1; i < frontCount; i++)
					{
						if (i % 2 == 1 && (elementStaggeringGirders[elementStaggeringGirders.Count - i].BasePoint - elementStaggeringGirders[elementStaggeringGirders.Count - i - 2].BasePoint).Length < xStaggeringLimit)
							(elementStaggeringGirders[elementStaggeringGirders.Count - i - 1] as LatticeGirderBase).Shorten();
					}
				}
			}
		}

		/// <summary>
		/// Uses the same alternating scheme along X, but it acts from three girders upward and has
		/// no five-girder case. With three girders, only the middle one is tested against its
		/// neighbours.
		/// </summary>
		private void LatticeGirderShortenY(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
		{
			if (IsGradingOfGirdersAllowed && model.ElementStaggering && elementStaggeringGirders.Count > 2)
			{
				var yStaggeringLimit = Math.Min(2.5 * model.Slab.d_crit, 400) + 0.001;
				elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => n.BasePoint.X).ToList();


				int backCount = elementStaggeringGirders.Count / 2;
				int frontCount = elementStaggeringGirders.Count / 2;
				if (backCount + frontCount < elementStaggeringGirders.Count)
					backCount++;

				for (int i = 1; i < backCount; i++)
				{
					if (i % 2 == 1 && (elementStaggeringGirders[i + 1].BasePoint - elementStaggeringGirders[i - 1].BasePoint).Length < yStaggeringLimit)
						(elementStaggeringGirders[i] as LatticeGirderBase).Shorten();
				}
				for (int i = 1; i < frontCount; i++)
				{
					if (i % 2 == 1 && (elementStaggeringGirders[elementStaggeringGirders.Count - i].BasePoint - elementStaggeringGirders[elementStaggeringGirders.Count - i - 2].BasePoint).Length < yStaggeringLimit)
						(elementStaggeringGirders[elementStaggeringGirders.Count - i - 1] as LatticeGirderBase).Shorten();
				}
			}
		}
		#endregion

	}
}
