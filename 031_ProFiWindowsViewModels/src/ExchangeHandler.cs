/*
 * Reads an exchange from the command line and, when it targets ProFi, writes the incoming FiMo or
 * BrariTor values into the given position and project. The public entry point picks an overload by
 * source. Each overload sets slab and bond-proof values first, then the lattice girders, then the
 * project fields, through shared helpers. Enum text that fails to parse leaves the current value,
 * while dimensions are always overwritten.
 */
using System;
using Pririra.Contracts;
using Pririra.Exchange;
using ProFi.Contracts;
using ProFi.Project;
using HdbPosition = ProFi.Project.HDBPosition;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Applies data handed over on the command line by FiMo or BrariTor to the current position and
    /// project.
    /// </summary>
    public static class ExchangeHandler
    {
        static ExchangeHandler()
        {
            RemoveExchangeFile = true;
        }

        /// <summary>
        /// Passed to the command-line reader; only the static constructor assigns it, so it stays
        /// true.
        /// </summary>
        private static bool RemoveExchangeFile { get; set; }

        /// <summary>
        /// Does nothing when there is no exchange, when it is addressed to another application, or
        /// when its source is neither FiMo nor BrariTor.
        /// </summary>
        public static void DoExchange(HdbPosition model, ProjectData project)
        {
            var exchange = DataExchange.FromCommandline(RemoveExchangeFile);
            if (exchange != null && exchange.Destination == EApplication.ProFi)
            {
                if (exchange.Source == EApplication.FiMo)
                {
                    // The cast assumes the payload type matches the source; a mismatch throws
                    // InvalidCastException.
                    DoExchange(model, project, (Pririra.FiMo.FiMoToProFi)exchange.Data);
                }
                else if (exchange.Source == EApplication.BrariTor)
                {
                    DoExchange(model, project, (Pririra.BrariTor.BrariTorToProFi)exchange.Data);
                }
            }
        }

        private static void DoExchange(HdbPosition model, ProjectData project, Pririra.FiMo.FiMoToProFi data)
        {
            model.Geometry.Slab.h.ValueSI = data.SlabThickness;

            // The FiMo distance is optional: a null value keeps the current distance, and any
            // other value is copied.
            if (data.AssemblingGirderDistance != null)
            {
                model.Pririra.BondProof.AssemblingGirderDistance.ValueSI = (double)data.AssemblingGirderDistance;
            }

            DoExchange(model.Pririra.BondProof.AssemblingLatticeGirderProperties, data.AssemblingLatticeGirder);
            DoExchange(project, data.Project);
        }

        private static void DoExchange(HdbPosition model, ProjectData project, Pririra.BrariTor.BrariTorToProFi data)
        {
            model.Geometry.Slab.dm.ValueSI = data.StaticHeight;
            model.Geometry.Slab.h.ValueSI = data.SlabThickness;
            model.Geometry.Slab.Concrete = data.Concrete;
            model.Geometry.Slab.Co.ValueSI = data.ConcreteCoverTop;
            // The top cover value is also written to the bottom cover, so after a BrariTor import
            // both covers are equal.
            model.Geometry.Slab.Cu.ValueSI = data.ConcreteCoverTop;
            // A BrariTor import always switches the slab to the composite type.
            model.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
            // Enum.TryParse accepts the enum names that the generator writes with ToString; text
            // that does not parse keeps the current roughness.
            if (Enum.TryParse(data.SurfaceRoughness, out ESurfaceRoughness result))
            {
                model.Pririra.SurfaceRoughness = result;
            }
            // Unlike the FiMo path, this distance is written unconditionally.
            model.Pririra.BondProof.AssemblingGirderDistance.ValueSI = data.AssemblingGirderDistance;

            DoExchange(model.Pririra.BondProof.AssemblingLatticeGirderProperties, data.AssemblingLatticeGirder);
            DoExchange(model.Pririra.BondProof.AdditionalLatticeGirderProperties, data.AdditionalLatticeGirder);
            DoExchange(project, data.Project);
        }

        private static void DoExchange(ILatticeGirderProperties model, Pririra.LatticeGirder data)
        {
            // Same rule as the roughness: an unknown type name keeps the current type, while the
            // four dimensions below are overwritten regardless.
            if (Enum.TryParse(data.Type, out ELatticeGirderType result))
            {
                model.Type = result;
            }

            model.Height.ValueSI = data.Height;
            model.Diagonal.ValueSI = data.Dia;
            model.TopChord.ValueSI = data.OG;
            model.BottomChord.ValueSI = data.UG;
        }

        private static void DoExchange(ProjectData model, Pririra.Project data)
        {
            // Null or empty text becomes string.Empty and other text is trimmed, e.g. "  X "
            // becomes "X". A blank field from the sender therefore clears the value instead of
            // keeping it.
            model.Company = string.IsNullOrEmpty(data.Company) ? string.Empty : data.Company.Trim();
            model.Editor = string.IsNullOrEmpty(data.Consultant) ? string.Empty : data.Consultant.Trim();
            model.Phone = string.IsNullOrEmpty(data.PhoneNumber) ? string.Empty : data.PhoneNumber.Trim();
            model.Website = string.IsNullOrEmpty(data.Homepage) ? string.Empty : data.Homepage.Trim();
            model.Website = string.IsNullOrEmpty(data.Homepage) ? string.Empty : data.Homepage.Trim();
            // The name goes untrimmed into BP entry 0 only; entries 1 and 2 keep their values, so
            // a name the generator joined from three entries comes back whole in entry 0.
            model.set_BP(0, data.Name);
            // Without an address block, street and city keep their current values.
            if (data.Address != null)
            {
                model.Street = string.IsNullOrEmpty(data.Address.StreetAndNumber) ? string.Empty : data.Address.StreetAndNumber.Trim();
                model.PostalCodeAndCity = string.IsNullOrEmpty(data.Address.PostalCodeAndCity) ? string.Empty : data.Address.PostalCodeAndCity.Trim();
            }
        }
    }
}
