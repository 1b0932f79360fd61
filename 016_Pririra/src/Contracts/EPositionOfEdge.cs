using System;

namespace Pririra.Contracts
{
    /// <summary>
    /// Position der Kante
    /// </summary>
    [Flags()]
    public enum EPositionOfEdge
    {
        None = 0,
        Left = 1,
        Right = 2,
        Top = 4,
        Bottom = 8,
    }
}
