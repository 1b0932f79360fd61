/*
 * Obsolete-marked source of detail results: text rows as nested string lists, plus graphic
 * results.
 */
using System;
using System.Collections.Generic;

namespace BrariTor.Printing.Interfaces
{
    [Obsolete]
    interface IDetailResultsRepository
    {
        List<List<string>> StringResults { get; }
        IGraphicResults GraphicResults { get; }
    }
}
