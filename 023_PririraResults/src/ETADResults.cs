/*
 * Gathers a kernel's static, seismic and dynamic result sets into one object, building an
 * ETAResults for each set the kernel supplies. Static results are always built; seismic and
 * dynamic are built only when the kernel has them and otherwise stay null. The bond proof flag and
 * list are taken straight from the kernel. A single ErrorID is derived from the sets, checked in
 * the order static, seismic, dynamic.
 */
using System.Collections.Generic;
using Pririra.Contracts;
using ProFi.Contracts;
using ProFi.Contracts.Calculation;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;
using SellaVia.Measurement;

#pragma warning disable CS1591 // Fehlendes XML-Kommentar für öffentlich sichtbaren Typ oder Element.

namespace Pririra.Results
{

    public class ETADResults : IETAMultipleResults
    {

        private ETAResults m_StaticResults;
        private ETAResults m_SeismicResults;

        private bool m_BoundProofIsSuccess;
        private IList<IBondProofValues> m_BoundProofList;

        private int m_ErrorID;

        public ETADResults(IApplicationService serviceContainer, IETAMultipleResults kernel)
        {
            // The ETAResults constructor reads kernel.StaticResults' members at once, so a kernel
            // with null static results makes this line throw.
            m_StaticResults = new ETAResults(serviceContainer, kernel.StaticResults);
            if (kernel.SeismicResults != null)
                m_SeismicResults = new ETAResults(serviceContainer, kernel.SeismicResults);
            if (kernel.DynamicResults != null)
                DynamicResults = new ETAResults(serviceContainer, kernel.DynamicResults);

            m_BoundProofIsSuccess = kernel.BoundProofIsSuccess;
            m_BoundProofList = kernel.BoundProofList;
            // ErrorID takes the first nonzero code in the order static, seismic, dynamic; for
            // example static 0, seismic 5 and dynamic 7 give 5, and all zeros give 0.
            m_ErrorID = 0;

            if (m_StaticResults.ErrorID != 0)
            {
                m_ErrorID = m_StaticResults.ErrorID;
            }

            if (m_ErrorID == 0)
            {
                if (m_SeismicResults != null && m_SeismicResults.ErrorID != 0)
                    m_ErrorID = m_SeismicResults.ErrorID;
            }
            if (m_ErrorID == 0)
            {
                if (this.DynamicResults != null && this.DynamicResults.ErrorID != 0)
                    m_ErrorID = this.DynamicResults.ErrorID;
            }

        }

        public int ErrorID => m_ErrorID;

        public bool BoundProofIsSuccess => m_BoundProofIsSuccess;

        public IList<IBondProofValues> BoundProofList => m_BoundProofList;

        public IETAResults SeismicResults => m_SeismicResults;

        public IETAResults StaticResults => m_StaticResults;

       /// <summary>
       /// Null when the kernel has no dynamic results.
       /// </summary>
       public IETAResults DynamicResults { get; private set; }

    }

}
