/*
 * Checks the language change command that ApplicationCommands builds from the culture provider
 * registered in a ServiceContainer. The test switches from en-US to de-DE. It then checks both
 * thread cultures, the Executed event's new and old cultures, the saved setting, and CanExecute
 * before and after.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Windows.Commands;
using SellaVia;
using SellaVia.WPF.Controlls;

namespace ProFi.Windows.Tests
{
    /// <summary>
    /// The language command as the window's container makes it: ApplicationCommands from the registered
    /// culture provider.
    /// </summary>
    [TestClass]
    public class LanguageCommandTests
    {
        /// <summary>Sets the thread's cultures, as the program's culture provider does.</summary>
        private class ThreadCultureProvider : ICultureProvider
        {
            /// <summary>
            /// Never raised, because the provider only forwards to the current thread.
            /// </summary>
            public event PropertyChangedEventHandler PropertyChanged;
            public CultureInfo CurrentCulture { get => Thread.CurrentThread.CurrentCulture; set => Thread.CurrentThread.CurrentCulture = value; }
            public CultureInfo CurrentUICulture { get => Thread.CurrentThread.CurrentUICulture; set => Thread.CurrentThread.CurrentUICulture = value; }
        }

        [TestMethod]
        public void LanguageChange_SwitchesBothCultures_SavesIt_AndTellsOldAndNew()
        {
            // Both cultures are kept and restored in finally, since the test thread may run other
            // tests afterwards.
            var before = Thread.CurrentThread.CurrentCulture;
            var beforeUI = Thread.CurrentThread.CurrentUICulture;
            try
            {
                // Starting from en-US makes en-US the culture in effect, which CanExecute must
                // refuse.
                Thread.CurrentThread.CurrentCulture = Thread.CurrentThread.CurrentUICulture = new CultureInfo("en-US");
                var container = new ServiceContainer();
                container.AddService(typeof(ICultureProvider), new ThreadCultureProvider());
                ILanguageChangeCommand command = new ApplicationCommands(container).LanguageChangeCommand;

                CultureInfo told = null, toldOld = null;
                // The handler receives the new culture before the old one.
                command.Executed += (s, n, o) => { told = n; toldOld = o; };
                var german = new CultureInfo("de-DE");

                Assert.IsFalse(command.CanExecute((object)"de-DE"), "only a CultureInfo is taken");
                Assert.IsFalse(command.CanExecute(new CultureInfo("en-US")), "the culture in effect");
                command.Execute((object)german);

                Assert.AreEqual("de-DE", Thread.CurrentThread.CurrentCulture.Name);
                Assert.AreEqual("de-DE", Thread.CurrentThread.CurrentUICulture.Name);
                Assert.AreEqual("de-DE", told.Name);
                Assert.AreEqual("en-US", toldOld.Name);
                // The chosen culture is also persisted under the Culture section's CurrentCulture
                // key.
                Assert.AreEqual("de-DE", Setting.GetValue("Culture", "CurrentCulture", ""));
                // de-DE is now in effect, so the same culture is refused again.
                Assert.IsFalse(command.CanExecute(german));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = before;
                Thread.CurrentThread.CurrentUICulture = beforeUI;
            }
        }
    }
}
