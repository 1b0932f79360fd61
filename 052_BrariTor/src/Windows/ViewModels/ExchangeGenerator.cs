/*
 * Builds the outgoing FiMo and ProFi exchange payloads from the current position model and
 * project, mirroring the fields ExchangeHandler reads back. The two overrides fill the base
 * class's factory methods, and both use the shared girder and project helpers. Enums are sent as
 * their ToString names, which ExchangeHandler turns back into values with Enum.TryParse.
 */
using System;
using Pririra.Exchange;
using Pririra.FiMo;
using Pririra.ProFi;
using Pririra.BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using BrariTor.Windows.ViewModels;

namespace BrariTor.Windows.ViewModels
{
    public class ExchangeGenerator : DataGenerator
    {
        #region Fields

        private readonly IServiceProvider m_serviceProvider;

        #endregion

        #region ctor

        public ExchangeGenerator(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        #endregion

        #region Properties

        /// <summary>
        /// Both properties look up their service on every access, so each payload reflects the
        /// model at the moment it is built.
        /// </summary>
        private IPosition Position => m_serviceProvider.GetService<PositionProvider>()!.Model;

        private IProject Project => m_serviceProvider.GetService<IDataElementService>().Project;

        #endregion

        #region Methods

        /// <summary>
        /// FiMo receives only the assembling girder and its distance, the slab thickness and the
        /// project data.
        /// </summary>
        public override BrariTorToFiMo CreateBrariTorToFiMo()
        {
            return new BrariTorToFiMo
            {
                AssemblingGirderDistance = Position.LatticeGirder.AssemblingGirderDistance.Value,
                AssemblingLatticeGirder =
                    CreateLatticeGirder(Position.LatticeGirder.AssemblingLatticeGirderProperties),
                SlabThickness = Position.Slab.Height.Value,
                Project = CreateProject()
            };
        }

        /// <summary>
        /// ProFi also receives the additional girder, concrete, static height and roughness; the
        /// model has a single concrete cover, so that value is sent as both the top and the bottom
        /// cover.
        /// </summary>
        public override BrariTorToProFi CreateBrariTorToProFi()
        {
            return new BrariTorToProFi
            {
                AssemblingGirderDistance = Position.LatticeGirder.AssemblingGirderDistance.Value,
                AssemblingLatticeGirder =
                    CreateLatticeGirder(Position.LatticeGirder.AssemblingLatticeGirderProperties),
                AdditionalLatticeGirder =
                    CreateLatticeGirder(Position.LatticeGirder.AdditionalLatticeGirderProperties),
                Concrete = Position.Slab.Concrete,
                ConcreteCoverTop = Position.Slab.ConcreteCover.Value,
                ConcreteCoverBottom = Position.Slab.ConcreteCover.Value,
                SlabThickness = Position.Slab.Height.Value,
                StaticHeight = Position.Slab.StaticHeight.Value,
                SurfaceRoughness = Position.Slab.JointRoughness.ToString(),
                Project = CreateProject()
            };
        }

        private Pririra.Project CreateProject()
        {
            // An Address object is always created, even if both of its fields are empty.
            return new Pririra.Project
            {
                Company = Project.Company.Name,
                Consultant = Project.Operator,
                Name = Project.BuildingProject,
                PhoneNumber = Project.Company.PhoneNumber,
                Homepage = Project.Company.Homepage,
                Address = new Pririra.Address
                {
                    StreetAndNumber = Project.Company.StreetAndNumber,
                    PostalCodeAndCity = Project.Company.PostalCodeAndCity
                }
            };
        }

        private Pririra.LatticeGirder CreateLatticeGirder(ILatticeGirderProperties latticeGirder)
        {
            // Type is sent as the enum member name; Dia, OG and UG carry the diagonal, top chord
            // and bottom chord values.
            return new Pririra.LatticeGirder
            {
                Type = latticeGirder.Type.ToString(),
                Height = latticeGirder.Height.Value,
                Dia = latticeGirder.Diagonal.Value,
                OG = latticeGirder.TopChord.Value,
                UG = latticeGirder.BottomChord.Value
            };
        }

        #endregion
    }
}
