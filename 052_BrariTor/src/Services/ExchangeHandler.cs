/*
 * Reads exchange data from the command line and copies it into the current position model and
 * project. The public DoExchange ignores the exchange unless its destination is BrariTor, then
 * dispatches by source to the FiMo or ProFi overload. Both overloads share two helpers: one for
 * lattice girder values and one for project and company text. Values a payload lacks, or enum text
 * that fails to parse, leave the existing model values unchanged.
 */
using System;
using Pririra.Exchange;
using Pririra.FiMo;
using Pririra.ProFi;
using BrariTor.Project;

namespace BrariTor.Services
{
    public static class ExchangeHandler
    {
        static ExchangeHandler()
        {
            RemoveExchangeFile = true;
        }

        #region Properties

        /// <summary>
        /// Set to true by the static constructor and not changed here; it is passed to
        /// DataExchange.FromCommandline on every call.
        /// </summary>
        private static bool RemoveExchangeFile { get; set; }

        #endregion

        #region Methods

        public static void DoExchange(IPosition model, IProject project)
        {
            var exchange = DataExchange.FromCommandline(RemoveExchangeFile);
            // Returns when no exchange was read or it is addressed to another application; sources
            // other than FiMo and ProFi fall through both branches and are ignored.
            if (exchange is not { Destination: EApplication.BrariTor }) return;
            if (exchange.Source == EApplication.FiMo)
            {
                // The cast throws InvalidCastException if Data does not have the type that matches
                // its source.
                DoExchange(model, project, (FiMoToBrariTor)exchange.Data);
            }
            else if (exchange.Source == EApplication.ProFi)
            {
                DoExchange(model, project, (ProFiToBrariTor)exchange.Data);
            }
        }

        private static void DoExchange(IPosition model, IProject project, FiMoToBrariTor data)
        {
            model.Slab.Height.Value = data.SlabThickness;

            // A null distance keeps the current value; FiMo sends no additional girder, concrete
            // or cover data, so those model values stay as they are.
            if (data.AssemblingGirderDistance.HasValue)
            {
                model.LatticeGirder.AssemblingGirderDistance.Value =
                    data.AssemblingGirderDistance.Value;
            }

            DoExchange(model.LatticeGirder.AssemblingLatticeGirderProperties,
                data.AssemblingLatticeGirder);
            DoExchange(project, data.Project);
        }

        private static void DoExchange(IPosition model, IProject project, ProFiToBrariTor data)
        {
            model.Slab.StaticHeight.Value = data.StaticHeight;
            model.Slab.Height.Value = data.SlabThickness;
            model.Slab.Concrete = data.Concrete;
            model.Slab.ConcreteCover.Value = data.ConcreteCoverTop;
            // A null or unmatched name makes Enum.TryParse fail, and the current joint roughness
            // is kept.
            if (Enum.TryParse(data.SurfaceRoughness, out ESurfaceRoughness surfaceRoughness))
            {
                model.Slab.JointRoughness = surfaceRoughness;
            }
            model.LatticeGirder.AssemblingGirderDistance.Value = data.AssemblingGirderDistance;
            DoExchange(model.LatticeGirder.AssemblingLatticeGirderProperties,
                data.AssemblingLatticeGirder);
            DoExchange(model.LatticeGirder.AdditionalLatticeGirderProperties,
                data.AdditionalLatticeGirder);
            DoExchange(project, data.Project);
        }

        private static void DoExchange(ILatticeGirderProperties model,
            Pririra.LatticeGirder data)
        {
            // A failed parse keeps the old girder type, but height and the three bar values are
            // always overwritten.
            if (Enum.TryParse(data.Type, out ELatticeGirderType type))
            {
                model.Type = type;
            }
            model.Height.Value = data.Height;
            model.Diagonal.Value = data.Dia;
            model.TopChord.Value = data.OG;
            model.BottomChord.Value = data.UG;
        }

        private static void DoExchange(IProject model, Pririra.Project data)
        {
            // Null or empty input becomes an empty string, and other text is trimmed, e.g. "  abc
            // " becomes "abc", so whitespace-only input also ends up empty.
            model.Operator = string.IsNullOrEmpty(data.Consultant) ? string.Empty : data.Consultant.Trim();
            model.BuildingProject = string.IsNullOrEmpty(data.Name) ? string.Empty : data.Name.Trim();
            model.Company.Name = string.IsNullOrEmpty(data.Company) ? string.Empty : data.Company.Trim();
            model.Company.PhoneNumber = string.IsNullOrEmpty(data.PhoneNumber) ? string.Empty : data.PhoneNumber.Trim();
            model.Company.Homepage = string.IsNullOrEmpty(data.Homepage) ? string.Empty : data.Homepage.Trim();
            // Without an address, the street and city fields keep their previous values.
            if (data.Address is not null)
            {
                model.Company.StreetAndNumber = string.IsNullOrEmpty(data.Address.StreetAndNumber) ? string.Empty : data.Address.StreetAndNumber.Trim();
                model.Company.PostalCodeAndCity = string.IsNullOrEmpty(data.Address.PostalCodeAndCity) ? string.Empty : data.Address.PostalCodeAndCity.Trim();
            }
        }

        #endregion
    }
}
