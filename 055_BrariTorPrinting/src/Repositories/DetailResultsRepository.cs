/*
 * Builds, once at construction, one list of strings for each load area marked for detail output,
 * combining that area with the left and right calculation result rows found at the area's position
 * in the full load-area list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using BrariTor.Printing.Factories;
using BrariTor.Printing.Interfaces;
using BrariTor.Project;
using BrariTor.Services;
using BrariTor.Versioning;

namespace BrariTor.Printing.Repositories {
    internal class DetailResultsRepository : IDetailResultsRepository {
        public DetailResultsRepository(IServiceProvider serviceContainer) {
            provider = serviceContainer;
            // This must come before Refresh, which appends to the list.
            StringResults = new List<List<string>>();
            Refresh();
        }

        public List<List<string>> StringResults { get; private set; }

        private IServiceProvider provider { get; set; }

        protected ICalculationService CalculationService {
            get {
                return provider == null ? null : provider.GetService<ICalculationService>();
            }
        }

        protected IPosition Position {
            get {
                var viewController = provider.GetService<IViewController>();
                return viewController == null ? null : viewController.Model;
            }
        }

        private void Refresh() {
            foreach (var loadArea in Position.LoadAreas.Where(n => n.DetailOutput)) {
                // The index counts all load areas, not only the flagged ones. So with areas A, B
                // (flagged) and C, row 1 is used. A repeated area object gets its first index.
                var i = ((IList)Position.LoadAreas).IndexOf(loadArea);
                StringResults.Add(new DetrailResultsFactory().CreateDetailResults(loadArea, CalculationService.Results.Left.Rows[i], CalculationService.Results.Right.Rows[i]));
            }
        }
    }
}
