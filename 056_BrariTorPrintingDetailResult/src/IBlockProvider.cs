/*
 * Contract for a printable block, which yields its output as text lines.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult
{
    public interface IBlockProvider
    {
        IEnumerable<string> GetLines();
    }
}
