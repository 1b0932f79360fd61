/*
 * Runs a two-sided slab calculation in stages. Static design runs on the left and right sides.
 * When both sides have a fatigue calculator, fatigue design follows, seeded with each side's
 * static cotTheta, and then a merge pass reruns static and fatigue with shared minimum z and sG
 * values. In every stage the left side runs on its own task and finishes before the right side
 * starts. The success flag and the per-side result objects are rebuilt or narrowed as the stages
 * go.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using FentaVan.Bindings;

using BrariTor.Calculation.Models;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    /// <summary>
    /// Holds one category calculator pair per side; callers read IsSuccessful, LeftResults and
    /// RightResults after Start returns.
    /// </summary>
    class CalculationPosition
    {
        /// <summary>
        /// Reassigned by each static stage and narrowed with AND by each fatigue stage, so after
        /// Start it reflects the last static and fatigue passes that ran.
        /// </summary>
        bool isSuccessful = false;

        public CalculationCategoryOnSide LeftSide { get; }
        = new CalculationCategoryOnSide();

        public CalculationCategoryOnSide RightSide { get; }
        = new CalculationCategoryOnSide();

        public CalculationPosition()
        {
        }

        //计算成功/失败
        public bool IsSuccessful
        {
            get { return isSuccessful; }
        }

        /// <summary>
        /// Null until StartStatic runs; StartMergeStatic replaces it with a new object, so a
        /// reference taken before the merge keeps the pre-merge results.
        /// </summary>
        public ICalculationCategoryRowResults LeftResults { get; private set; } = null;

        public ICalculationCategoryRowResults RightResults { get; private set; } = null;

        public void Start()
        {
            // Cleared first so that, if a stage throws, the results of an earlier run are not left
            // in place.
            LeftResults = null;
            RightResults = null;

            // Order is required: fatigue reads the static cotTheta and extends the result objects
            // StartStatic creates, and the merge needs both sets of results.
            StartStatic();
            StartFatigueDesign();
            StartMergeStaticAndFatigueDesign();
        }

        void StartStatic()
        {
            //新线程
            var taskList = new List<Task>();

            // The task is waited on right after it starts, so the left side finishes before the
            // right begins and the later WaitAll returns at once; a fault comes out of Wait as an
            // AggregateException.
            Task task = new Task(() => { LeftSide.Static.Start(); });
            taskList.Add(task);
            task.Start();
            task.Wait();

            task = new Task(() => { RightSide.Static.Start(); });
            taskList.Add(task);
            task.Start();
            task.Wait();
            Task.WaitAll(taskList.ToArray());

            // Overwrites any previous value with the static outcome of both sides.
            isSuccessful = LeftSide.Static.IsSuccessful && RightSide.Static.IsSuccessful;
            LeftResults = new CalculationCategoryRowResults
            {
                Static = LeftSide.Static.Results
            };
            RightResults = new CalculationCategoryRowResults
            {
                Static = RightSide.Static.Results
            };
        }

        void StartFatigueDesign()
        {
            // If either side has no fatigue calculator, fatigue and merge are skipped and the
            // results hold only Static.
            if (LeftSide.Fatigue == null ||
                RightSide.Fatigue == null)
                return;

            //新线程
            var taskList = new List<Task>();

            ((SlabModel)LeftSide.Fatigue.SlabModel).cotThetaFormStaticLoads
                = LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.cotTheta;
            // Before this task runs, the fatigue slab model receives the static cotTheta, so
            // static DetailResults must exist and SlabModel must actually be a SlabModel or the
            // cast throws.
            Task task = new Task(() => { LeftSide.Fatigue.Start(); });
            taskList.Add(task);
            task.Start();
            task.Wait();

            ((SlabModel)RightSide.Fatigue.SlabModel).cotThetaFormStaticLoads
               = RightSide.Static.Results.DetailResults.ShearDesignDetailResults.cotTheta;
            task = new Task(() => { RightSide.Fatigue.Start(); });
            taskList.Add(task);
            task.Start();
            task.Wait();
            Task.WaitAll(taskList.ToArray());

            // One failing fatigue side makes the whole position unsuccessful, even if static
            // passed.
            isSuccessful &= LeftSide.Fatigue.IsSuccessful && RightSide.Fatigue.IsSuccessful;
            ((CalculationCategoryRowResults)LeftResults).Fatigue = LeftSide.Fatigue.Results;
            ((CalculationCategoryRowResults)RightResults).Fatigue = RightSide.Fatigue.Results;
        }

        void StartMergeStaticAndFatigueDesign()
        {
            if (LeftSide.Fatigue == null ||
                RightSide.Fatigue == null)
                return;

            // If any of the four result sets has error code 300, no merge runs and the first-pass
            // results stand.
            if (LeftResults.Static.ErrorCode == 300 ||
                LeftResults.Fatigue.ErrorCode == 300 ||
                RightResults.Static.ErrorCode == 300 ||
                RightResults.Fatigue.ErrorCode == 300)
                return;

            // Takes the smaller z of static and fatigue per side in millimetres, e.g. static 180
            // and fatigue 172 give 172.
            double gedCalculatedLeftSlab_z = Math.Min(LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm),
                LeftSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.z.Value(Linear.mm));
            double gedCalculatedRightSlab_z = Math.Min(RightSide.Static.Results.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm),
                RightSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.z.Value(Linear.mm));

            // -1 marks that neither pass gave a positive sG. For example, 150 and 250 give 150,
            // 200 and 0 give 200, and 0 and 0 stay -1.
            double min_sG_Left = -1;
            if (LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0 &&
                LeftSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Left = Math.Min(LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm),
                    LeftSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm));
            }
            else if (LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Left = LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm);
            }
            else if (LeftSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Left = LeftSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm);
            }

            double min_sG_Right = -1;
            if (RightSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0 &&
                RightSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Right = Math.Min(RightSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm),
                    RightSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm));
            }
            else if (RightSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Right = RightSide.Static.Results.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm);
            }
            else if (RightSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm) > 0)
            {
                min_sG_Right = RightSide.Fatigue.Results.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.mm);
            }

            // Both merges get the same values; static merges first because the fatigue merge reads
            // cotTheta from the merged static results.
            StartMergeStatic(gedCalculatedLeftSlab_z, min_sG_Left, gedCalculatedRightSlab_z, min_sG_Right);
            StartMergeFatigueDesign(gedCalculatedLeftSlab_z, min_sG_Left, gedCalculatedRightSlab_z, min_sG_Right);
        }

        void StartMergeStatic(double min_z_Left, double min_sG_Left, double min_z_Right, double min_sG_Right)
        {
            //新线程
            var taskList = new List<Task>();
            // The lambda captures the variable mergeModel, not its value; the left merge sees the
            // left values only because Wait completes it before the variable is reassigned for the
            // right side.
            MergeModel mergeModel = new MergeModel
            {
                min_z = min_z_Left,
                min_sG = min_sG_Left,
            };
            Task task = new Task(() => { LeftSide.Static.Merge(mergeModel); });
            taskList.Add(task);
            task.Start();
            task.Wait();

            mergeModel = new MergeModel
            {
                min_z = min_z_Right,
                min_sG = min_sG_Right,
            };
            task = new Task(() => { RightSide.Static.Merge(mergeModel); });
            taskList.Add(task);
            task.Start();
            task.Wait();
            Task.WaitAll(taskList.ToArray());

            // The new result objects carry only Static, so fatigue results are missing until
            // StartMergeFatigueDesign attaches them again.
            isSuccessful = LeftSide.Static.IsSuccessful && RightSide.Static.IsSuccessful;
            LeftResults = new CalculationCategoryRowResults
            {
                Static = LeftSide.Static.Results
            };
            RightResults = new CalculationCategoryRowResults
            {
                Static = RightSide.Static.Results
            };
        }

        void StartMergeFatigueDesign(double min_z_Left, double min_sG_Left, double min_z_Right, double min_sG_Right)
        {
            if (LeftSide.Fatigue == null ||
                RightSide.Fatigue == null)
                return;

            //新线程
            var taskList = new List<Task>();

            MergeModel mergeModel = new MergeModel
            {
                min_z = min_z_Left,
                min_sG = min_sG_Left,
            };

            ((SlabModel)LeftSide.Fatigue.SlabModel).cotThetaFormStaticLoads
                = LeftSide.Static.Results.DetailResults.ShearDesignDetailResults.cotTheta;

            // cotTheta was re-read from the static results after StartMergeStatic, so the fatigue
            // merge uses the merged static value.
            Task task = new Task(() => { LeftSide.Fatigue.Merge(mergeModel); });
            taskList.Add(task);
            task.Start();
            task.Wait();

            mergeModel = new MergeModel
            {
                min_z = min_z_Right,
                min_sG = min_sG_Right,
            };

            ((SlabModel)RightSide.Fatigue.SlabModel).cotThetaFormStaticLoads
               = RightSide.Static.Results.DetailResults.ShearDesignDetailResults.cotTheta;
            task = new Task(() => { RightSide.Fatigue.Merge(mergeModel); });
            taskList.Add(task);
            task.Start();
            task.Wait();
            Task.WaitAll(taskList.ToArray());

            // AND keeps a static merge failure from being masked by a successful fatigue merge.
            isSuccessful &= LeftSide.Fatigue.IsSuccessful && RightSide.Fatigue.IsSuccessful;
            ((CalculationCategoryRowResults)LeftResults).Fatigue = LeftSide.Fatigue.Results;
            ((CalculationCategoryRowResults)RightResults).Fatigue = RightSide.Fatigue.Results;
        }
    }
}
