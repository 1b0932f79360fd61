/*
 * Holds the application-wide commands. The constructor requires a non-null service provider and
 * builds the language change command from the ICultureProvider it resolves, which may be null.
 */
using System;
using FentaVan.Extensions;
using SellaVia.WPF.Controlls;

namespace ProFi.Windows.Commands
{
    public class ApplicationCommands
    {
        private readonly IServiceProvider m_serviceProvider;

        public ILanguageChangeCommand LanguageChangeCommand { get; private set; }

        public ApplicationCommands(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            LanguageChangeCommand = new LanguageChangeCommand(m_serviceProvider.GetService<ICultureProvider>());
        }
    }
}
