/*
 * Collects the report body as a list of lines. A line can be built by joining strings, or all
 * lines of a block can be added at once. Both adders return the builder so calls can be chained.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    /// <summary>
    /// Zum Erstellen des Inhalt (Body) von den Ergebnisberichten.
    /// </summary>
    public sealed class ContentBuilder : IBlockProvider
    {
        #region Properties

        public List<string> Lines { get; } = new List<string>();

        #endregion

        #region Public methods

        public IEnumerable<string> GetLines()
        {
            return Lines;
        }

        public ContentBuilder AddLine(params string[] parameters)
        {
            Lines.Add(string.Concat(parameters));
            return this;
        }

        public ContentBuilder AddBlock(IBlockProvider provider)
        {
            // Enumerates the block at once, so its lines are fixed when the block is added.
            Lines.AddRange(provider.GetLines());
            return this;
        }

        #endregion
    }
}
