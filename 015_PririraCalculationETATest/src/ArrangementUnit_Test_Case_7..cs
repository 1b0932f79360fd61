/*
 * Tests for building lattice girder arrangements around a column with GeoCase 7. Each numbered
 * test fills a column model, a slab model and a girder model, puts them into one strategy model,
 * and calls GetArrangement on LatticeGirderArrangementStrategy. It then walks
 * strategy.Arrangements and passes each arrangement, with a running index starting at 1, to
 * SVGHelper.CreateSVG. All numbered tests use the same slab, ls_req, AsReq and ring widths, and
 * differ only in column dimensions, edge position, girder direction and joint flags. The last test
 * calls the two case-7 strategy classes directly and compares their girder output as text.
 */
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA.Test
{
  /// <summary>
  /// Test data for testing arrangement for case 7
  /// </summary>
  [TestClass]
  public class ArrangementTestsCase_7
  {
    #region test creation of arrangement for Case 7

    /// <summary>
    /// Baseline case: a and a1 are 350, b and b1 differ (350 and 250), c is 600 and e is 400, with
    /// the edge flags Top and Right and girders laid horizontally. The test has no Assert, so it
    /// passes unless GetArrangement or CreateSVG throws.
    /// </summary>
    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No1()
    {
      #region Model for case 7

      // PositionOfEdge is a flags combination, and the bitwise OR sets Top and Right together in
      // one value.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = 350,
        a1 = 350,
        b = 350,
        b1 = 250,
        c = 600,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      // This slab model is repeated unchanged in every numbered test: h 250, d 200, co 20 and cu
      // 20.
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      // Neither joint flag is set, so the strategy gets the girder layout without any joint.
      // DistanceBesideColumn 40 and DistanceToFaceOfColumn 0 stay the same in all numbered tests.
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      // AsReq and CircularRingWidths each hold four entries, and AsReqUaDelta1cm holds a single 0.
      // The same values are used in every test in this class, so a change in output can only come
      // from the column or girder settings.
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      // A new strategy is created per test, so no arrangements from another test can end up in its
      // Arrangements.
      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      // GetArrangement takes the whole strategy model. Its result is read through the Arrangements
      // property, not through a return value, so that property is read only after this call.
      strategy.GetArrangement(strategyArgs);
      // The arrangement index is raised before CreateSVG is called, so the first arrangement is
      // passed as 1, the second as 2, and so on.
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        // This counter is reset for each arrangement and holds that arrangement's girder count
        // once the inner loop ends. It is not passed on or checked.
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No2()
    {
      #region Model for case 7

      // b and b1 are set to 0, and c and e are both 200, while a and a1 stay at 350. This keeps
      // the girder setup of the first test and changes only the column.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = 350,
        a1 = 350,
        b = 0,
        b1 = 0,
        c = 200,
        e = 200,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No3()
    {
      #region Model for case 7

      // e is 0 and c is only 50, the smallest values in this class. The other column values are a
      // and a1 at 350 and b and b1 at 250.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = 350,
        a1 = 350,
        b = 250,
        b1 = 250,
        c = 50,
        e = 0,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No4()
    {
      #region Model for case 7

      double diameter = 500;
      // a and a1 come from diameter, and b and b1 are derived from it: with diameter 500, b = 500
      // - 250 = 250. Changing diameter moves all four values together.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = diameter,
        a1 = diameter,
        b = diameter - 250,
        b1 = diameter - 250,
        c = 200,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No5()
    {
      #region Model for case 7

      double diameter = 500;
      // Swaps the roles of the dimensions from the previous test: b and b1 take the full 500, and
      // a and a1 take 500 - 250 = 250. c, e and the edge flags match that test.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        b = diameter,
        b1 = diameter,
        a = diameter - 250,
        a1 = diameter - 250,
        c = 200,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No6()
    {
      #region Model for case 7

      double diameter = 500;
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = diameter,
        a1 = diameter,
        b = diameter - 250,
        b1 = diameter - 250,
        c = 200,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      // Vertical is the only difference from the diameter-500 column test with horizontal girders.
      // Comparing the two SVG outputs shows how direction alone changes the layout.
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Vertical,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = false,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No7()
    {
      #region Model for case 7

      // Square 250 by 250 values for a, a1, b and b1, with c 200 and e 400.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = 250,
        a1 = 250,
        b = 250,
        b1 = 250,
        c = 200,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      // JointPerpendicularToFDB is true here, unlike the earlier tests, so this case runs the
      // arrangement with a perpendicular joint on horizontal girders.
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Horizontal,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = true,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_No8()
    {
      #region Model for case 7

      double diameter = 500;
      // Same diameter-derived values as before (a 500, b 250), but c is 250 and the edge flags are
      // Top and Left instead of Top and Right.
      IColumnGeometryModel columnGeoModel = new ColumnGeometryModel
      {
        GeoCase = 7,
        a = diameter,
        a1 = diameter,
        b = diameter - 250,
        b1 = diameter - 250,
        c = 250,
        e = 400,
        PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left
      };
      ISlabGeometryModel slabGeoModel = new SlabGeometryModel
      {
        h = 250,
        d = 200,
        co = 20,
        cu = 20
      };
      // Combines vertical girders with a perpendicular joint, on top of the left-edge column
      // above.
      ILatticeGirderModel lattGirdModel = new LatticeGirderModel
      {
        Direction = ELatticeGirderDirection.Vertical,
        JointParallelToFDB = false,
        JointPerpendicularToFDB = true,
        DistanceBesideColumn = 40,
        DistanceToFaceOfColumn = 0,
        DirectionOfLoad = EDirectionOfLoad.Compression
      };
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = columnGeoModel,
        Slab = slabGeoModel,
        LatticeGirder = lattGirdModel,
        ls_req = 560,
        AsReq = new List<double>
                {
                    1.265e+3,
                    6.325e+2,
                    6.325e+2,
                    1.87838180859884e+1
                },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> {
                    2.25e+2,
                    1.5e+2,
                    1.5e+2,
                    3.5e+1
                }
      };

      #endregion

      LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
      strategy.GetArrangement(strategyArgs);
      int countArr = 0;
      foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
      {
        countArr++;
        int cntArrGir = 0;
        foreach (ILatticeGirder lg in arrangement.LatticeGirders)
        {
          cntArrGir++;
        }
        // create as SVG
        SVGHelper.CreateSVG(columnGeoModel, slabGeoModel, lattGirdModel,
                          arrangement, strategyArgs.ls_req, countArr);
      }
    }

    /// <summary>
    /// A round corner column has only its diameter a, so b and b1 must not change the girders
    /// laid out in the A direction (with a joint parallel to them).
    /// </summary>
    [TestMethod()]
    [TestCategory("FDB II")]
    public void TestCreateArrangementCase7_GirdersIgnoreB()
    {
      // Runs the comparison once for each of the two case-7 strategy classes, so a b-dependence in
      // either one fails the test.
      foreach (bool simple075d in new[] { false, true })
      {
        // Builds the girder text for b = 350 and for b = 0 with the same strategy and requires the
        // two to be equal. The message includes the flag, so a failure shows which strategy
        // differed.
        Assert.AreEqual(GirdersCase7(simple075d, 350), GirdersCase7(simple075d, 0), "Simple075d: " + simple075d);
      }
    }

    /// <summary>
    /// Runs one case-7 strategy class directly on a fixed model, with only b and b1 taken from the
    /// argument. Returns every girder as "X,Y,Length", joined by semicolons. Unlike the numbered
    /// tests, the model also sets d_crit, sc, JointWidth 40, JointVerticalAlignment Top and
    /// JointParallelToFDB true.
    /// </summary>
    private static string GirdersCase7(bool simple075d, double b)
    {
      // a, a1, c, e, the edge flags and all other inputs are fixed. Two calls with different b
      // therefore differ only in b and b1.
      ILatticeGirderArrangementStrategyModel strategyArgs = new LatticeGirderArrangementStrategyModel
      {
        Column = new ColumnGeometryModel { GeoCase = 7, a = 350, a1 = 350, b = b, b1 = b, c = 200, e = 200, PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right },
        Slab = new SlabGeometryModel { h = 250, d = 200, d_crit = 200, co = 20, cu = 20 },
        LatticeGirder = new LatticeGirderModel { Direction = ELatticeGirderDirection.Horizontal, JointParallelToFDB = true, JointWidth = 40, JointVerticalAlignment = EJointVerticalAlignment.Top, DistanceBesideColumn = 40, DirectionOfLoad = EDirectionOfLoad.Compression },
        ls_req = 560,
        sc = 200,
        AsReq = new List<double> { 1.265e+3, 6.325e+2, 6.325e+2, 1.87838180859884e+1 },
        AsReqUaDelta1cm = new List<double> { 0 },
        CircularRingWidths = new List<double> { 2.25e+2, 1.5e+2, 1.5e+2, 3.5e+1 }
      };
      // The cast on the second branch gives the conditional expression the common base type. C#
      // needs this because neither concrete strategy class converts to the other. True selects the
      // Simple075d variant, false the plain case-7 strategy.
      LatticeGirderArrangementStrategyCaseBase strategy = simple075d ? new LatticeGirderArrangementSimple075dStrategyCase7() : (LatticeGirderArrangementStrategyCaseBase)new LatticeGirderArrangementStrategyCase7();
      // CreateArrangement is called on the case class itself, not through
      // LatticeGirderArrangementStrategy.GetArrangement. Arrangements is read only after this
      // call.
      strategy.CreateArrangement(strategyArgs);
      // SelectMany joins the girders of all arrangements into one sequence, in arrangement order.
      // Two results that hold the same girders in the same order but split differently between
      // arrangements produce the same text. For example, a girder with base point X 100, Y 50 and
      // length 560 adds "100,50,560".
      return string.Join(";", strategy.Arrangements.SelectMany(n => n.LatticeGirders).Select(g => g.BasePoint.X + "," + g.BasePoint.Y + "," + g.Length));
    }

    #endregion

  }
}
