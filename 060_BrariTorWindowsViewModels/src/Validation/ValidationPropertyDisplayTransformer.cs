/*
 * Turns validation property paths into readable names for the summary. A static constructor fills
 * two tables once. One table maps exact paths, built from position-provider expressions, to
 * resource lookups. The other maps regular expressions over load-area paths to formatters that
 * turn zero-based indices into one-based ordinals. ResolvePropertyName tries an exact match first,
 * then the first matching pattern, and otherwise returns the path unchanged.
 */
using FluentValidation.Internal;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Text.RegularExpressions;
using BrariTor.Project;
using BrariTor.Windows.ViewModels.Properties;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal static class ValidationPropertyDisplayTransformer
    {
        /// <summary>
        /// Values are functions, so resource strings are read on each lookup and reflect the
        /// culture current at that time.
        /// </summary>
        private static readonly Dictionary<String, Func<String>> m_resolvers;
        /// <summary>
        /// Patterns are not anchored, so a longer path containing one of these fragments also
        /// matches.
        /// </summary>
        private static readonly Dictionary<Regex, Func<Match, String>> m_regex;

        static ValidationPropertyDisplayTransformer()
        {
            m_resolvers = new Dictionary<String, Func<String>>();
            m_regex = new Dictionary<Regex, Func<Match, String>>();

            configure();
        }

        private static void configure()
        {
            // The key is the chain from the provider, e.g. "Model.Slab.Concrete"; only a failure
            // whose PropertyName equals that text resolves here.
            addEntry(vc => vc.Model.Slab.Concrete, () => Windows.ViewModels.Properties.Resources.Concrete);
            addEntry(vc => vc.Model.Slab.ConcreteCover, () => Windows.ViewModels.Properties.Resources.ConcreteCover);
            addEntry(vc => vc.Model.Slab.Height, () => $"{Windows.ViewModels.Properties.Resources.Height} ({Windows.ViewModels.Properties.Resources.Slab})");
            addEntry(vc => vc.Model.Slab.JointRoughness, () => Windows.ViewModels.Properties.Resources.SurfaceRoughness);
            addEntry(vc => vc.Model.Slab.StaticHeight, () => Windows.ViewModels.Properties.Resources.StaticHeight);

            addEntry(vc => vc.Model.LatticeGirder.AssemblingGirderCount, () => Windows.ViewModels.Properties.Resources.LatticeGirderCount);
            addEntry(vc => vc.Model.LatticeGirder.AssemblingGirderDistance, () => Windows.ViewModels.Properties.Resources.LatticeGirderDistance);
            addEntry(vc => vc.Model.LatticeGirder.AssemblingLatticeGirderProperties.Height, () => $"{Windows.ViewModels.Properties.Resources.Height} ({Windows.ViewModels.Properties.Resources.AssemblyLatticeGirder})");
            addEntry(vc => vc.Model.LatticeGirder.AdditionalLatticeGirderProperties.Height, () => $"{Windows.ViewModels.Properties.Resources.Height} ({Windows.ViewModels.Properties.Resources.AdditionalLatticeGirder})");

            // Example: "LoadAreas[2].PointLoads[0]" gives pointLoadIndex 0 and loadAreasIndex 2,
            // shown as "1. Einzellast der 3. Position". A digit run too long for Int32 makes
            // Int32.Parse throw.
            m_regex.Add(new Regex(@"LoadAreas\[(?<LoadAreasIndex>\d+)\]\.PointLoads\[(?<PointLoadIndex>\d+)\]"), match =>
            {
                Int32 pointLoadIndex = Int32.Parse(match.Groups["PointLoadIndex"].Value);
                Int32 loadAreasIndex = Int32.Parse(match.Groups["LoadAreasIndex"].Value);

                return $"{pointLoadIndex + 1}. Einzellast der {loadAreasIndex + 1}. Position";
            });

            // This also matches every path the previous pattern matches, so which text is produced
            // for an indexed point load depends on which key ResolvePropertyName finds first.
            m_regex.Add(new Regex(@"LoadAreas\[(?<LoadAreasIndex>\d+)\]\.PointLoads"), match =>
            {
                Int32 loadAreasIndex = Int32.Parse(match.Groups["LoadAreasIndex"].Value);

                return $"Einzellasten der {loadAreasIndex + 1}. Position";
            });

            // Both side groups share the name FatigueSide and are only used for matching.
            // "LoadAreas[0].ShearForceLeftMax" becomes "Ermüdungswerte der 1. Position".
            m_regex.Add(new Regex(@"LoadAreas\[(?<LoadAreasIndex>\d+)\]\.ShearForce(?<FatigueSide>Left|Right)(?<FatigueSide>Min|Max)"), match =>
            {
                Int32 loadAreasIndex = Int32.Parse(match.Groups["LoadAreasIndex"].Value);

                return $"Ermüdungswerte der {loadAreasIndex + 1}. Position";
            });
        }

        /// <summary>
        /// Throws when the expression has no member chain. Registering the same path twice throws
        /// from Dictionary.Add.
        /// </summary>
        private static void addEntry(Expression<Func<PositionProvider, Object>> vcExpression, Func<String> resolver)
        {
            PropertyChain chain = PropertyChain.FromExpression(vcExpression);

            if (chain.Count == 0)
                throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", nameof(vcExpression));

            m_resolvers.Add(chain.ToString(), resolver.ThrowIfNull(nameof(resolver)));
        }

        /// <summary>
        /// Lookup order: exact table, then the first regex key whose IsMatch succeeds; the winning
        /// regex is matched again to get its groups.
        /// </summary>
        public static String ResolvePropertyName(String propertyName)
        {
            if (m_resolvers.TryGetValue(propertyName, out Func<String> resolver))
                return resolver.Invoke();
            else if (m_regex.Keys.Any(r => r.IsMatch(propertyName)))
            {
                Regex regex = m_regex.Keys.First(r => r.IsMatch(propertyName));
                Match match = regex.Match(propertyName);

                return m_regex[regex].Invoke(match);
            }

            // Unknown paths pass through, so the summary still shows something for every failure.
            return propertyName;
        }
    }
}
