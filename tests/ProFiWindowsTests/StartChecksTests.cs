using System;
using System.Linq;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels.Validation;
using SellaVia.Update.Contracts;
using SellaVia.Update.WpfDialog;

namespace ProFi.Windows.Tests
{
    /// <summary>
    /// What the main window runs before the input: the licence expiry and the update check at start, and the
    /// validation summary that the calculate command shows first. The services are those of ProFi.exe.config.
    /// </summary>
    [TestClass]
    public class StartChecksTests
    {
        private static readonly ApplicationServices Services = ApplicationServices.GetInstance();

        [TestMethod]
        public void LicenceAtToday_WithoutAnUpdateCheckThatReachedTheServer_HasExpired()
        {
            var licence = Services.GetService<ILicenseService>();
            Assert.IsNotNull(licence, "the licence service comes with ProFi.Project");
            Assert.IsTrue(licence.RemainingTime < 0);
        }

        [TestMethod]
        public void UpdateCheck_AlwaysEndsWithoutAnAnswer()
        {
            var checker = new BackgroundUpdateCheck("http://www.vendor.example/images/downloads/ProFi.Info.xml");
            using (var done = new ManualResetEventSlim())
            {
                checker.UpdateSearchCompleted += (s, e) => done.Set();
                checker.Start();
                Assert.IsTrue(done.Wait(5000));
            }
            Assert.AreEqual(UpdateState.NotChecked, checker.Status);
        }

        [TestMethod]
        public void ValidationSummary_ListsTheMessagesByProperty_WithTheirVariableNames()
        {
            var position = new HDBPosition();
            position.Common.DesignCode = "ETAD";
            position.Common.UnitCase = 1;
            Services.GetService<IViewController>().Model = position;
            position.Loads.StaticLoad.VEd.ValueSI = -1.0;
            var validation = Services.GetService<IValidationService>();
            validation.refresh();
            Assert.IsTrue(validation.Messages.Any(), "a negative VEd is refused");

            var dialog = new ValidationSummaryFactory().CreateDialog(Services);
            Assert.IsTrue(dialog.ShouldShow());

            var summary = new ValidationSummary(validation, Services);
            CollectionAssert.AreEqual(validation.Messages.OrderBy(m => m.PropertyName).Select(m => m.Type).ToList(),
                                      summary.Failures.Select(f => f.State).ToList());
            var vEd = summary.Failures.First(f => f.Property.ToString().StartsWith("V"));
            Assert.AreNotEqual("StaticLoad.VEd", vEd.Property.ToString(), "shown by its variable name");
        }
    }
}
