/*
 * Groups a row's shear design and bond proof detail results and creates both in the constructor.
 * The bond proof part has a public setter and can be replaced from outside; the shear design part
 * cannot.
 */
using FentaVan.Bindings;

namespace BrariTor.Calculation
{
    internal class DetailResults : IDetailResults
    {
        #region Konstruktor

        public DetailResults()
        {
            this.ShearDesignDetailResults = new ShearDesignDetailResults();
            this.BondProofDetailResults = new BondProofDetailResults();
        }

        #endregion

        /// <inheritdoc/>
        public IBondProofDetailResults BondProofDetailResults { get; set; }

        /// <inheritdoc/>
        public IShearDesignDetailResults ShearDesignDetailResults { get; private set; }
    }
}
