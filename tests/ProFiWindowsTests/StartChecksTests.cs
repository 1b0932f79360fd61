/*
 * Checks the validation summary shown before calculation. An invalid load is placed in a fresh
 * position, then the test checks that the dialog asks to be shown and that the summary lists one
 * failure per message. Failures are sorted by property name and labelled by variable name.
 */
using System;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels.Validation;

namespace ProFi.Windows.Tests
{
    /// <summary>
    /// The validation summary that the calculate command shows first. The services are those of ProFi.exe.config.
    /// </summary>
    [TestClass]
    public class StartChecksTests
    {
        /// <summary>
        /// These are the process-wide services, shared with every other test in the run.
        /// </summary>
        private static readonly ApplicationServices Services = ApplicationServices.GetInstance();

        [TestMethod]
        public void ValidationSummary_ListsTheMessagesByProperty_WithTheirVariableNames()
        {
            var position = new HDBPosition();
            position.Common.DesignCode = "ETAD";
            position.Common.UnitCase = 1;
            Services.GetService<IViewController>().Model = position;
            // -1.0 in SI is a negative punching load. Refresh must run before Messages reflect it.
            position.Loads.StaticLoad.VEd.ValueSI = -1.0;
            var validation = Services.GetService<IValidationService>();
            validation.refresh();
            Assert.IsTrue(validation.Messages.Any(), "a negative VEd is refused");

            var dialog = new ValidationSummaryFactory().CreateDialog(Services);
            Assert.IsTrue(dialog.ShouldShow());

            var summary = new ValidationSummary(validation, Services);
            // The failures must appear in the messages' property-name order, with each message
            // type as the failure's state.
            CollectionAssert.AreEqual(validation.Messages.OrderBy(m => m.PropertyName).Select(m => m.Type).ToList(),
                                      summary.Failures.Select(f => f.State).ToList());
            // The first failure whose label starts with V is expected to be the VEd entry.
            var vEd = summary.Failures.First(f => f.Property.ToString().StartsWith("V"));
            Assert.AreNotEqual("StaticLoad.VEd", vEd.Property.ToString(), "shown by its variable name");
        }
    }
}
