/*
 * Groups one row's fatigue bond proof and fatigue shear design detail results and creates both in
 * the constructor. As in DetailResults, the bond proof part has a public setter and can be
 * replaced, while the shear design part stays fixed after construction.
 */
using FentaVan.Bindings;

namespace BrariTor.Calculation
{
    internal class FatigueDetailResults : IFatigueDetailResults
    {
        #region Konstruktor
        public FatigueDetailResults()
        {
            this.BondProofDetailResults = new FatigueBondProofDetailResults();
            this.ShearDesignDetailResults = new FatigueShearDesignDetailResults();
        }
        #endregion

        /// <inheritdoc/>
        public IFatigueBondProofDetailResults BondProofDetailResults { get; set; }

        /// <inheritdoc/>
        public IFatigueShearDesignDetailResults ShearDesignDetailResults { get; private set; }
    }
}
