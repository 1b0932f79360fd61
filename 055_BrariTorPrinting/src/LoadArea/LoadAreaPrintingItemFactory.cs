/*
 * Builds printing items for the load areas of a position. CreateItems goes through the position's
 * load areas and calls Create for each one flagged for detail output. Create looks up the
 * calculation service, takes the left and right result rows at that load area's index, and fills
 * the static lines, the fatigue lines and the graphic only when the sides they need exist. Before
 * any calculation, an item has empty lists and no graphic.
 */
using System;
using System.Collections.Generic;
using BrariTor.Printing.Factories;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor.Printing.LoadArea
{
    /// <summary>
    /// 支持从<see cref="IPosition"/>创建<see cref="ILoadAreaPrintingItem"/>实例的工厂类
    /// </summary>
    internal sealed class LoadAreaPrintingItemFactory
    {
        /// <summary>
        /// 使用<see cref="IServiceProvider"/>实例构造<see cref="LoadAreaPrintingItemFactory"/>对象
        /// </summary>
        /// <param name="serviceProvider">用于创建服务实例的<see cref="IServiceProvider"/>实例</param>
        public LoadAreaPrintingItemFactory(IServiceProvider serviceProvider)
        {
            ServiceProvider = serviceProvider;
        }

        private IServiceProvider ServiceProvider { get; }

        /// <summary>
        /// 批量创建<see cref="ILoadAreaPrintingItem"/>实例
        /// </summary>
        /// <param name="serviceProvider">用于创建服务实例的<see cref="IServiceProvider"/>实例</param>
        /// <param name="position">用于创建<see cref="ILoadAreaPrintingItem"/>的轮载工况</param>
        public static IEnumerable<ILoadAreaPrintingItem> CreateItems(IServiceProvider serviceProvider, IPosition position)
        {
            // Because the method is an iterator, this factory is created only when enumeration
            // starts, and each enumeration creates a new one.
            var factory = new LoadAreaPrintingItemFactory(serviceProvider);

            foreach (var loadArea in position.LoadAreas)
            {
                // Load areas without DetailOutput produce no item, so the sequence can be shorter
                // than LoadAreas, or empty.
                if (loadArea.DetailOutput) yield return factory.Create(position, loadArea);
            }
        }

        /// <summary>
        /// 创建一个从<see cref="IPosition"/>和<see cref="ILoadArea"/>实例构造的<see cref="ILoadAreaPrintingItem"/>实例对象
        /// </summary>
        /// <param name="position">打印项目工况实例</param>
        /// <param name="loadArea">打印项目轮载实例</param>
        public ILoadAreaPrintingItem Create(IPosition position, ILoadArea loadArea)
        {
            var graphicFactory = new GraphicResultsFactory();
            var staticFactory = new StaticDetailResultsFactory();
            // The fatigue factory is set from the slab: IsStressRange is true only for the
            // StressRange fatigue loading case.
            var fatigueFactory = new FatigueDetailResultsFactory
            {
                IsStressRange = position.Slab.FatigueLoadingCase == EFatigueLoadingCase.StressRange,
                Concrete = position.Slab.Concrete
            };

            // The load area's place in LoadAreas picks the matching row on each side, so loadArea
            // must be an element of position.LoadAreas.
            var index = position.LoadAreas.IndexOf(loadArea);

            var calculation = ServiceProvider.GetService<ICalculationService>();

            // When Results is null, the ?. operator makes all four values null, and nothing below
            // gets filled.
            var leftStatic = calculation.Results?.Left.Rows[index].Static;
            var leftFatigue = calculation.Results?.Left.Rows[index].Fatigue;
            var rightStatic = calculation.Results?.Right.Rows[index].Static;
            var rightFatigue = calculation.Results?.Right.Rows[index].Fatigue;

            var result = new LoadAreaPrintingItem();

            // Static lines need both static sides; the fatigue sides are still passed and may be
            // null.
            if (leftStatic != null && rightStatic != null) result.Static.AddRange(staticFactory.CreateDetailResults(loadArea, leftStatic, rightStatic, leftFatigue, rightFatigue));
            if (leftFatigue != null && rightFatigue != null) result.Fatigue.AddRange(fatigueFactory.CreateDetailResults(loadArea, leftStatic, rightStatic, leftFatigue, rightFatigue));

            // The graphic needs both static sides (there are none before a calculation); the
            // fatigue results passed here may be null.
            if (leftStatic != null && rightStatic != null) result.Graphic = graphicFactory.CreateGraphicResults(position, loadArea, leftStatic, rightStatic, leftFatigue, rightFatigue);

            return result;
        }
    }
}
