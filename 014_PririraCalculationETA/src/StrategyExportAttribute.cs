using System;
using System.ComponentModel.Composition;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Exports a strategy class under its contract type; <see cref="StrategyMetadataAttribute"/>
    /// names it in the export's metadata.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    internal class StrategyExportAttribute : ExportAttribute
    {
        public StrategyExportAttribute(Type contractType)
            : base(contractType)
        {
        }
    }

    /// <summary>
    /// The name of an exported strategy, read by importers from the metadata key "Name".
    /// </summary>
    [MetadataAttribute]
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    internal class StrategyMetadataAttribute : Attribute
    {
        public string Name { get; set; }
    }
}
