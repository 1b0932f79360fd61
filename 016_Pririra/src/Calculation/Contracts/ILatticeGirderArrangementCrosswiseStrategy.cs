namespace Pririra.Calculation.Contracts
{
    /// <summary>
    /// MEF contract type of the crosswise arrangement strategy.
    /// </summary>
    public interface ILatticeGirderArrangementCrosswiseStrategy : ILatticeGirderArrangementStrategy
    {
    }
}
