/*
 * Builds the outgoing FiMo and BrariTor data sets from the position shown in the view and from the
 * project. Both overrides read through the Position and Project properties, which fetch their
 * objects from the service provider on each access, so each set reflects the state at the moment
 * of the call. Shared helpers build the project block and the lattice girders, and every length is
 * copied as its ValueSI. ExchangeHandler applies the incoming sets, mapping the same field pairs
 * in the opposite direction.
 */
using System;
using FentaVan.Extensions;
using Pririra.Contracts;
using Pririra.Exchange;
using Pririra.ProFi;
using SellaVia.Common;
using SellaVia.Data;
using ProFi.Contracts;
using ProFi.Project;
using HdbPosition = ProFi.Project.HDBPosition;

namespace ProFi.Windows.ViewModels
{
    /// <inheritdoc />
    public class ExchangeGenerator : DataGenerator
    {
        /// <summary>
        /// The provider is kept instead of the resolved objects, so a model or project replaced
        /// after construction is still the one exported.
        /// </summary>
        private readonly System.IServiceProvider m_serviceProvider;

        public ExchangeGenerator(System.IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        /// <summary>
        /// Resolved again on every read, so one Create call queries the view controller many times;
        /// a model that is not an HdbPosition makes the cast throw.
        /// </summary>
        private HdbPosition Position => (HdbPosition)m_serviceProvider.GetService<ProFi.Contracts.IViewController>().Model;

        /// <summary>
        /// Takes the project from the root of the data element service; like Position, it is
        /// resolved and cast anew on each access.
        /// </summary>
        private ProjectData Project => (ProjectData)m_serviceProvider.GetService<IDataElementService>().Root.Project;

        /// <inheritdoc />
        public override ProFiToFiMo CreateProFiToFiMo() =>
            new ProFiToFiMo
            {
                SlabThickness = Position.Geometry.Slab.h.ValueSI,
                AssemblingLatticeGirder = CreateAssemblyLatticeGirder(),
                AssemblingGirderDistance = Position.Pririra.BondProof.AssemblingGirderDistance.ValueSI,
                Project = CreateProject()
            };

        /// <inheritdoc />
        public override ProFiToBrariTor CreateProFiToBrariTor() =>
            new ProFiToBrariTor
            {
                Concrete = Position.Geometry.Slab.Concrete,
                ConcreteCoverTop = Position.Geometry.Slab.Co.ValueSI,
                SlabThickness = Position.Geometry.Slab.h.ValueSI,
                StaticHeight = Position.Geometry.Slab.dm.ValueSI,
                SurfaceRoughness = Position.Pririra.SurfaceRoughness.ToString(),
                AssemblingLatticeGirder = CreateAssemblyLatticeGirder(),
                AdditionalLatticeGirder = CreateAdditionalLatticeGirder(),
                AssemblingGirderDistance = Position.Pririra.BondProof.AssemblingGirderDistance.ValueSI,
                Project = CreateProject()
            };

        /// <summary>
        /// Called by both overrides, so each data set gets its own Project instance.
        /// </summary>
        private Pririra.Project CreateProject()
        {
            // Joins the first three BP entries with single spaces, e.g. "A", "B" and "C" give "A B
            // C"; empty entries still leave their separators, so "A", "" and "" give "A  ". On
            // import only entry 0 is set, and it receives the whole name.
            var name = $"{Project.get_BP(0)} {Project.get_BP(1)} {Project.get_BP(2)}";

            // Editor goes out as Consultant and Website as Homepage; the handler maps them back
            // under the same pairs.
            return new Pririra.Project
            {
                Company = Project.Company,
                Consultant = Project.Editor,
                PhoneNumber = Project.Phone,
                Name = name,
                Homepage = Project.Website,
                Address = new Pririra.Address {
                    StreetAndNumber = Project.Street,
                    PostalCodeAndCity = Project.PostalCodeAndCity
                }
            };
        }

        /// <summary>
        /// The FiMo and BrariTor data sets both carry the assembly girder, so each call builds a
        /// separate instance from the bond-proof properties.
        /// </summary>
        private Pririra.LatticeGirder CreateAssemblyLatticeGirder() =>
            new Pririra.LatticeGirder
            {
                Type = Position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type.ToString(),
                Height = Position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.ValueSI,
                Dia = Position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.ValueSI,
                OG = Position.Pririra.BondProof.AssemblingLatticeGirderProperties.TopChord.ValueSI,
                UG = Position.Pririra.BondProof.AssemblingLatticeGirderProperties.BottomChord.ValueSI
            };

        /// <summary>
        /// Only the BrariTor data set carries the additional girder; the FiMo data set has no field
        /// for it.
        /// </summary>
        private Pririra.LatticeGirder CreateAdditionalLatticeGirder() =>
            new Pririra.LatticeGirder
            {
                Type = Position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type.ToString(),
                Height = Position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.ValueSI,
                Dia = Position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.ValueSI,
                OG = Position.Pririra.BondProof.AdditionalLatticeGirderProperties.TopChord.ValueSI,
                UG = Position.Pririra.BondProof.AdditionalLatticeGirderProperties.BottomChord.ValueSI
            };
    }
}
