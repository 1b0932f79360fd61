/*
 * Holds what gets printed for one load area: a list of static detail lines, a list of fatigue
 * detail lines that both start empty and are filled by the factory, and a settable graphic result.
 */
using System.Collections.Generic;
using BrariTor.Printing.Interfaces;
using BrariTor.Project;

namespace BrariTor.Printing.LoadArea
{
    internal sealed class LoadAreaPrintingItem : ILoadAreaPrintingItem
    {
        /// <summary>
        /// 构造<see cref="LoadAreaPrintingItem"/>实例
        /// </summary>
        public LoadAreaPrintingItem()
        {
            // Both lists are created here and are never replaced, so the factory can call AddRange
            // on them without null checks.
            Static = new List<string>();
            Fatigue = new List<string>();
        }

        /// <summary>
        /// 获取静力详细结果
        /// </summary>
        public List<string> Static { get; }

        /// <summary>
        /// 获取疲劳详细结果
        /// </summary>
        public List<string> Fatigue { get; }

        /// <summary>
        /// 获取或设置图纸结果
        /// </summary>
        public IGraphicResults Graphic { get; set; }

        /// <summary>
        /// 获取轮载结果
        /// </summary>
        public ILoadArea LoadArea { get; }
    }
}
