/*
 * Builds crosswise lattice girder layouts around a rectangular column. InitializeCase reads the
 * column sizes into shared base fields and swaps them for the vertical girder direction.
 * BuildArrangements then fills Arrangements with a series of candidate LatticeGirderArrangement
 * objects, each with more girders in front of the column than the one before. Each candidate gets
 * its Y-parallel rows from CreateElementsParallelY first and its X-parallel rows from
 * CreateElementsParallelX second. Both methods place girders through the shared direktion field
 * and shorten selected ones through the two grading helpers. BuildArrangements relies on the
 * column fields that InitializeCase sets, and vertical layouts are built as if horizontal and
 * turned by -90 degrees at the end.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Pririra.Calculation.ETA
{
  internal class LatticeGirderArrangementCrosswiseStrategyCase2 : LatticeGirderArrangementCrosswiseStrategyCaseBase
  {
    public LatticeGirderArrangementCrosswiseStrategyCase2()
    {
    }

    /// <summary>
    /// Margin kept clear of the column edge distance e: girders beyond the column half width plus
    /// e, minus this value, are removed. With girderWidth 80 it is 30 + 40 = 70, and derived
    /// classes may override it.
    /// </summary>
    protected virtual double LimitDeltaOnEdge()
    {
      return 30.0 + girderWidth / 2;
    }

    /// <summary>
    /// columnFrontWidth is taken before the swap, so it is b for horizontal and a for vertical
    /// girders. The swap that follows makes vertical layouts use a as the Y size and b as the X
    /// size while they are built unrotated.
    /// </summary>
    protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
    {
      columnDimensionY = model.Column.b;
      columnDimensionY1 = model.Column.b1;
      columnDimensionX = model.Column.a;
      columnDimensionX1 = model.Column.a1;

      //berechneten mittleren Abstand des Randstegträgers ermitteln
      direktion = new Vector2D(1, 0);

      columnFrontWidth = columnDimensionY;
      if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
        columnFrontWidth = columnDimensionX;

      //Rückgängig machen, weil unten die Anordnung gedreht wird.
      if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
      {
        columnDimensionY = model.Column.a;
        columnDimensionY1 = model.Column.a1;
        columnDimensionX = model.Column.b;
        columnDimensionX1 = model.Column.b1;
      }
    }

    protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
    {
      // Both heights subtract the covers and any bar diameter above 9 from the slab thickness and
      // round with MathPlus.Round. The lower height also subtracts the longitudinal diameter; it
      // goes to the Y-parallel rows, and the upper height goes to the X-parallel rows.
      var heightUpper = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement - 9), -1, MidpointRounding.AwayFromZero);
      var heightLower = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement + model.DiameterLongitudinalReinforcement - 9), -1, MidpointRounding.AwayFromZero);


      // distanceY is the axis-to-axis span of the Y-parallel row, whose end girders sit half a
      // girder width inside the column edges. distanceX is the span between the two corner girders
      // of the X-parallel row, which sit half a width outside the column faces.
      var distanceY = columnDimensionX - girderWidth;
      var distanceX = columnDimensionY + girderWidth;

      // Starting counts of girders between the end girders at spacing sc. Subtracting 0.001 keeps
      // an exact multiple from counting one girder more, since for example (400 - 0.001) / 200 is
      // 1.999995 before rounding down.
      var countY = MathPlus.RoundDown<int>((distanceY - 0.001) / model.sc);
      var countX = MathPlus.RoundDown<int>((distanceX - 0.001) / model.sc);

      // Upper bounds for those counts, from a spacing of 80.
      var maxCountY = MathPlus.RoundDown<int>((distanceY - 0.001) / 80);
      var maxCountX = MathPlus.RoundDown<int>((distanceX - 0.001) / 80);

      bool isLastLoop = false;
      // Advances the layout one step per call. It adds a girder to the X row when that row is
      // below its bound and either the Y spacing is already the tighter one or the Y row is full;
      // otherwise it adds one to the Y row. When both rows are full it sets isLastLoop and still
      // returns true, so one more arrangement is built, and the next call returns false. Example:
      // distanceY 300, distanceX 500, countY 1 and countX 2 give spaceY 150 and spaceX 166.7, so
      // countX becomes 3.
      Func<bool> action = () =>
      {
        double spaceY = distanceY / (countY + 1);
        double spaceX = distanceX / (countX + 1);
        if (!isLastLoop)
        {
          if (countX < maxCountX && (spaceY < spaceX || countY == maxCountY))
            countX++;
          else if (countY < maxCountY)
            countY++;
          else
          {
            //iterate at least twice
            isLastLoop = true;
          }
        }
        else
          return false;
        return true;
      };

      // Every pass appends a fresh arrangement, so Arrangements grows by one per count step, plus
      // a final isLastLoop pass that repeats the maximum counts with k fixed at 2 in the creation
      // methods.
      do
      {
        LatticeGirderArrangement gridArrangement = new LatticeGirderArrangement();
        Arrangements.Add(gridArrangement);

        // Orthogonale Bügelreihen auf der Schmalseite des Stützenstreifens
        CreateElementsParallelY(model, gridArrangement, heightLower, countY, isLastLoop);

        // Orthogonale Bügelreihen auf der Breitseite des Stützenstreifens
        CreateElementsParallelX(model, gridArrangement, heightUpper, countX, isLastLoop);

        // Sorting by Y, then X, gives each arrangement a fixed girder order independent of
        // creation order.
        gridArrangement.LatticeGirders = gridArrangement.LatticeGirders.OrderBy(n => n.BasePoint.Y).ThenBy(n => n.BasePoint.X).ToList();
      }
      while (action());

      // Turns every girder of every arrangement -90 degrees about the origin, undoing the a/b swap
      // made in InitializeCase.
      if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
      {
        var center = new Vector2D();
        foreach (var arrangement in Arrangements)
          foreach (var girder in arrangement.LatticeGirders)
            ((LatticeGirderBase)girder).RotateAt(-90, center);
      }
    }

    /// <summary>
    /// Rounds the length beyond girderDiagonalDistance up in steps of 200, adds one further step
    /// and never returns less than minGirderLength. Example: ls 600 and girderDiagonalDistance 200
    /// give 400 / 200 = 2, so the result is (2 + 1) * 200 = 600 unless minGirderLength is larger.
    /// </summary>
    private double GirderLengthFrontOfColumn(double ls)
    {
      double deltaLength = ls - girderDiagonalDistance;
      return Math.Max(minGirderLength, (MathPlus.RoundUp<int>(deltaLength / 200) + 1) * 200.0);
    }

    /// <summary>
    /// Places girders running along Y in front of the column faces at ±(columnDimensionY / 2 +
    /// offset), count + 2 of them spread across X; the +Y row exists only for vertical girders. For
    /// vertical girders it then adds the rows running outwards in -X and drops any girder past the
    /// edge limit.
    /// </summary>
    private void CreateElementsParallelY(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double h, int count, bool isLastLoop)
    {
      var distanceFrontOfColumn = (columnDimensionX - girderWidth) / (count + 1);
      var offset = model.LatticeGirder.DistanceToFaceOfColumn;
      var columnPositionY = (-columnDimensionX + girderWidth) / 2;
      var girderLength = GirderLengthFrontOfColumn(model.ls_req);
      var girderLength1 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

      // direktion is shared with CreateElementsParallelX and may have been flipped there, so it is
      // reset to +Y.
      direktion.X = 0;
      direktion.Y = 1;

      // i runs to count + 1 so both end girders, at ±(columnDimensionX - girderWidth) / 2, are
      // included.
      for (var i = 0; i <= count + 1; i++)
      {
        //4.4.2.2 Bilde 82
        //erste Bügelreihe besteht aus drei gleichen Elementen, deshalb wird keine Ermittlung der erforderlichen Längen vorgenommen.
        LatticeGirderFDBII item;
        if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
        {
          item = new LatticeGirderFDBII(new Vector2D(columnPositionY + i * distanceFrontOfColumn,
                                         columnDimensionY / 2 + offset),
                                           new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
          item.IsInZoneC = true;
          item.MinLength = girderLength1;
          item.IsFrontOfColumn = true;
          arrangement.LatticeGirders.Add(item);
        }

        item = new LatticeGirderFDBII(new Vector2D(columnPositionY + i * distanceFrontOfColumn,
                                       -columnDimensionY / 2 - offset),
                                         new Vector2D(direktion * -1), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
        item.IsInZoneC = true;
        item.MinLength = girderLength1;
        item.IsFrontOfColumn = true;
        arrangement.LatticeGirders.Add(item);
      }

      // Each face is graded on its own, split by the sign of the base point Y.
      if (model.ElementStaggering)
      {
        LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => n.BasePoint.Y > 0).ToList());
        LatticeGirderShortenY(model, arrangement.LatticeGirders.Where(n => n.BasePoint.Y < 0).ToList());
      }

      double xLimit;
      if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
      {
        //nur im Schnitt B-B
        for (var i = 0; i <= 1; i++)
        {
          // i = 0 builds on the +Y face pointing +Y, and i = 1 builds on the -Y face pointing -Y.
          direktion.X = 0;
          direktion.Y = 1;

          if (i == 1)
            direktion = direktion * -1;

          var plate = i == 0 ? columnDimensionY / 2 : -columnDimensionY / 2;

          girderLength = GirderLengthFrontOfColumn(model.ls_req);
          girderLength1 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

          // k is the smallest value for which both 200 and 1.125 * d - girderWidth / 2, divided by
          // k + 1, are at most sc; on the last pass it is fixed at 2. Example: sc 100, d 200 and
          // girderWidth 80 give k = 1, since 199.999 / 2 and 185 / 2 both fit.
          int k = 0;
          if (!isLastLoop)
            while ((200.0 - 1.0E-3) / (k + 1) > model.sc || (1.125 * model.Slab.d - girderWidth / 2) / (k + 1) > model.sc)
              k++;
          else
            k = 2;
          // The k + 1 girders fill the 200 beyond the end girder in steps of space, the last one
          // landing exactly 200 past it. All but that last one are shortened right away.
          var space = 200 / (double)(k + 1);

          //Elemente auf dem Stützenstreifen
          var middleGirderArrangement = new List<ILatticeGirder>();
          for (var m1 = 0; m1 <= k; m1++)
          {
            var item = new LatticeGirderFDBII(new Vector2D(-((columnDimensionX - girderWidth) / 2 + (m1 + 1) * space), plate), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
            item.IsInZoneC = false;
            item.MinLength = girderLength1;
            item.IsFrontOfColumn = true;
            arrangement.LatticeGirders.Add(item);
            if (m1 != k)
              middleGirderArrangement.Add(item);
          }

          middleGirderArrangement.OfType<LatticeGirderBase>().ToList().ForEach(n => n.Shorten());

          // Steps outward in 400 from that last girder while the next position stays within ls_req
          // beyond the column half width. When a step would pass ls_req, start jumps to the ls_req
          // point less a quarter girder width, at least axisDistance on and rounded up to whole
          // 200 steps. Girders placed after that carry IsOutermostGirder, and the loop ends only
          // once ready is set and start + axisDistance lies beyond ls_req.
          var currentPosition = 200 * 2.0;
          var ready = false;
          var start = (columnDimensionX - girderWidth) / 2 + 200;
          while (start + axisDistance - columnDimensionX / 2 <= model.ls_req || !ready)
          {
            if (start + currentPosition + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
            {
              var helpStart = start;
              start = columnDimensionX / 2 + model.ls_req - girderWidth / 4;
              if (start - helpStart < axisDistance)
                start = helpStart + axisDistance;
              start = helpStart + MathPlus.RoundUp<int>((start - helpStart) / 200) * 200;
              ready = true;
            }
            else
            {
              start += currentPosition;
              LatticeGirderFDBII item = new LatticeGirderFDBII(new Vector2D(-start, plate),
                                     new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
              item.MinLength = girderLength1;
              item.IsOutermostGirder = ready;
              arrangement.LatticeGirders.Add(item);
            }
          }
        }

        // This runs before CreateElementsParallelX, so only girders made here can be removed.
        // Example: columnDimensionX 400, e 300 and a limit of 70 give xLimit 430, removing girders
        // with X below -430.
        xLimit = (columnDimensionX / 2 + model.Column.e) - LimitDeltaOnEdge();
        foreach (var n in arrangement.LatticeGirders.Where(n => n.BasePoint.X < -xLimit).ToList())
          arrangement.LatticeGirders.Remove(n);
      }
    }

    /// <summary>
    /// Builds rows running along X on the +X face and, for horizontal girders only, on the -X face.
    /// Each face gets two corner girders, countInside girders between them, k1 + 1 close girders
    /// within 200 on each Y side and wider-spaced ones out to ls_req. For horizontal girders, the
    /// -X pass ends by removing every girder in the arrangement above the Y edge limit, Y-parallel
    /// ones included.
    /// </summary>
    private void CreateElementsParallelX(ILatticeGirderArrangementStrategyModel model, LatticeGirderArrangement arrangement, double h, int countInside, bool isLastLoop)
    {
      for (var i = 0; i <= 1; i++)
      {
        if (i == 1 && model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
          break;

        var girderLength = GirderLengthFrontOfColumn(model.ls_req);
        var girderLength1 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
        direktion.X = 1;
        direktion.Y = 0;

        if (i == 1)
          direktion = direktion * -1;

        var column = i == 0 ? columnDimensionX / 2 : -columnDimensionX / 2;

        // Elemente auf dem Schmalen Ende des Stützenstreifens
        LatticeGirderFDBII e = new LatticeGirderFDBII(new Vector2D(column, (columnDimensionY + girderWidth) / 2),
                            new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
        e.IsInZoneC = false;
        e.MinLength = girderLength1;
        e.IsFrontOfColumn = true;
        arrangement.LatticeGirders.Add(e);

        LatticeGirderFDBII k = new LatticeGirderFDBII(new Vector2D(column, -(columnDimensionY + girderWidth) / 2),
                              new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
        k.IsInZoneC = false;
        k.MinLength = girderLength1;
        k.IsFrontOfColumn = true;
        arrangement.LatticeGirders.Add(k);

        // Bügel im Stützenbereich
        var list = new List<ILatticeGirder>() { k, e };
        // Even spacing between the corner girders: columnDimensionY 300, girderWidth 100 and
        // countInside 3 give 400 / 4 = 100.
        var distanceOfFront = (e.BasePoint - k.BasePoint).Length / (countInside + 1);
        for (var m = 0; m < countInside; m++)
        {
          LatticeGirderFDBII item = new LatticeGirderFDBII(new Vector2D(column, k.BasePoint.Y + (m + 1) * distanceOfFront),
              new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
          item.IsInZoneC = true;
          item.MinLength = girderLength1;
          item.IsFrontOfColumn = true;
          arrangement.LatticeGirders.Add(item);
          list.Add(item);
        }

        for (var j = 0; j <= 1; j++)
        {
          girderLength = GirderLengthFrontOfColumn(model.ls_req);
          girderLength1 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);

          int k1 = 0;
          if (!isLastLoop)
            while ((200.0 - 1.0E-3) / (k1 + 1) > model.sc || (1.125 * model.Slab.d - girderWidth / 2) / (k1 + 1) > model.sc)
              k1++;
          else
            k1 = 2;
          // distanceOfFront is reused here as the step of the close group beyond each corner
          // girder, with k1 found as in CreateElementsParallelY.
          distanceOfFront = 200 / (double)(k1 + 1);
          for (var m = 0; m <= k1; m++)
          {
            LatticeGirderFDBII item = (new LatticeGirderFDBII(new Vector2D(column, (j == 0 ? 1 : -1) * ((columnDimensionY + girderWidth) / 2 + (m + 1) * distanceOfFront)),
                                            new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression));
            item.IsInZoneC = false;
            item.MinLength = girderLength1;
            item.IsFrontOfColumn = true;
            arrangement.LatticeGirders.Add(item);
            list.Add(item);
          }

          // Same outward stepping as in CreateElementsParallelY but along Y, with its own end test
          // based on start - girderWidth / 2 + 300 past the column half width.
          var currentPosition = 400.0;
          bool drittletztesElement = false;
          var ready = false;
          var start = (columnDimensionY + girderWidth) / 2 + 200;
          while (start + axisDistance - columnDimensionY / 2 <= model.ls_req || !ready)
          {
            if (start - girderWidth / 2 + 300 - columnDimensionY / 2 > model.ls_req)
            {
              var helpStart = start;
              start = columnDimensionY / 2 + model.ls_req - girderWidth / 4;
              // drittletztesElement records whether the end point lies less than 400 beyond the
              // last placed girder; it only affects girders placed after ready is set.
              drittletztesElement = (start - helpStart) < currentPosition;
              if (start - helpStart < axisDistance)
                start = helpStart + axisDistance;

              start = helpStart + MathPlus.RoundUp<int>((start - helpStart) / 200) * 200;

              ready = true;
            }
            else
            {
              start += currentPosition;
              // With staggering, each outward girder takes its length from BesidesGirderLength at
              // its own position; otherwise the ls_req length carries over.
              girderLength = model.ElementStaggering ? BesidesGirderLength(Math.Abs(column), start, model.ls_req) : girderLength;

              // & evaluates both boolean operands but gives the same result as &&; the girder is
              // cut to minGirderLength only when offsetY0 is above -1.
              if (model.ElementStaggering & drittletztesElement && offsetY0 > -1)
                girderLength = minGirderLength;

              LatticeGirderFDBII item = new LatticeGirderFDBII(new Vector2D(column, (j == 0 ? start : -start)),
                  new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
              item.MinLength = girderLength1;
              item.IsOutermostGirder = ready;
              arrangement.LatticeGirders.Add(item);
            }
          }
        }

        // list holds the corner, inner and close girders of this face but not the outward ones, so
        // only these are graded.
        LatticeGirderShortenX(model, list);

        if (i == 1 && model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
        {
          var yLimit = (columnDimensionY / 2 + model.Column.e) - LimitDeltaOnEdge();
          foreach (var n in arrangement.LatticeGirders.Where(n => n.BasePoint.Y > yLimit).ToList())
            arrangement.LatticeGirders.Remove(n);
        }
      }
    }

    /// <summary>
    /// Grading runs only when allowed, with staggering and more than four girders. After sorting by
    /// Y, each odd position counted from the bottom half, and mirrored from the top half, is
    /// shortened when its two neighbours are closer than min(2.5 * d_crit, 400) plus a 0.001
    /// tolerance. Example: 8 girders test indices 1, 3, 6 and 4; with 7, the bottom half takes the
    /// extra girder and indices 1, 3 and 5 are tested.
    /// </summary>
    private void LatticeGirderShortenX(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
    {
      if (!IsGradingOfGirdersAllowed)
        return;

      if (model.ElementStaggering && elementStaggeringGirders.Count > 4)
      {
        var maxDistance = Math.Min(2.5 * model.Slab.d_crit, 400) + 1.0E-3;
        elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => n.BasePoint.Y).ToList();

        // At least five girders (for smaller arrays) in each of the four sectors are adequately spaced. So shorten the innermost only.
        // For larger numbers of girders, shorten girders in such a way that distances between girders do not exceed 2.5 x d_crit.
        if (elementStaggeringGirders.Count == 5)
        {
          // With exactly five girders only the middle one can be shortened, judged by the gap
          // between its neighbours at indices 1 and 3.
          var lastDistance = (elementStaggeringGirders[3].BasePoint - elementStaggeringGirders[1].BasePoint).Length;
          if (lastDistance < maxDistance)
            (elementStaggeringGirders[2] as LatticeGirderBase).Shorten();
        }
        else
        {
          var countUp = elementStaggeringGirders.Count / 2;
          var countDown = elementStaggeringGirders.Count / 2;
          if (countUp + countDown < elementStaggeringGirders.Count)
            countUp++;

          for (var i = 1; i < countUp; i++)
          {
            if (i % 2 == 1)
            {
              var lastDistance = (elementStaggeringGirders[i + 1].BasePoint - elementStaggeringGirders[i - 1].BasePoint).Length;
              if (lastDistance < maxDistance)
                (elementStaggeringGirders[i] as LatticeGirderBase).Shorten();
            }
          }

          for (var i = 1; i < countDown; i++)
          {
            if (i % 2 == 1)
            {
              var lastDistance = (elementStaggeringGirders[elementStaggeringGirders.Count - i].BasePoint -
                                        elementStaggeringGirders[elementStaggeringGirders.Count - i - 2].BasePoint).Length;
              if (lastDistance < maxDistance)
                (elementStaggeringGirders[elementStaggeringGirders.Count - i - 1] as LatticeGirderBase).Shorten();
            }
          }
        }
      }
    }

    /// <summary>
    /// Same halving scheme as LatticeGirderShortenX, but sorted by X, applied from three girders on
    /// and without a special case for five. Example: 3 girders give countUp 2 and countDown 1, so
    /// only index 1 is tested against indices 0 and 2; with 4 girders, indices 1 and 2 are tested.
    /// </summary>
    private void LatticeGirderShortenY(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirder> elementStaggeringGirders)
    {
      if (!IsGradingOfGirdersAllowed)
        return;

      if (model.ElementStaggering && elementStaggeringGirders.Count > 2)
      {

        var maxDistance = Math.Min(2.5 * model.Slab.d_crit, 400) + 1.0E-3;
        elementStaggeringGirders = elementStaggeringGirders.OrderBy(n => n.BasePoint.X).ToList();

        var countUp = elementStaggeringGirders.Count / 2;
        var countDown = elementStaggeringGirders.Count / 2;
        if (countUp + countDown < elementStaggeringGirders.Count)
          countUp++;

        for (var i = 1; i < countUp; i++)
        {
          if (i % 2 == 1)
          {
            var lastDistance = (elementStaggeringGirders[i + 1].BasePoint - elementStaggeringGirders[i - 1].BasePoint).Length;
            if (lastDistance < maxDistance)
              (elementStaggeringGirders[i] as LatticeGirderBase).Shorten();
          }
        }

        for (var i = 1; i < countDown; i++)
        {
          if (i % 2 == 1)
          {
            var lastDistance = (elementStaggeringGirders[elementStaggeringGirders.Count - i].BasePoint -
                                    elementStaggeringGirders[elementStaggeringGirders.Count - i - 2].BasePoint).Length;
            if (lastDistance < maxDistance)
              (elementStaggeringGirders[elementStaggeringGirders.Count - i - 1] as LatticeGirderBase).Shorten();
          }
        }
      }
    }
  }
}
