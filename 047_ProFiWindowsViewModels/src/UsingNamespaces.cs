// The files of this assembly name these namespaces in using directives; a namespace needs a type to exist.

namespace FentaVan.Bindings.Expressions
{
    /// <summary>
    /// Empty and internal, so it adds nothing usable outside this assembly; only its existence
    /// matters. Removing one breaks a using directive for that namespace only if no other type or
    /// nested namespace declares it, here or in a referenced assembly.
    /// </summary>
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.Bindings.ViewModels
{
    /// <summary>
    /// Reusing the same class name in each namespace causes no clash, because the full names
    /// differ.
    /// </summary>
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.Contracts
{
    /// <summary>
    /// Several of these namespaces also belong to referenced libraries. A namespace may span
    /// assemblies, so this adds a type beside theirs rather than replacing anything.
    /// </summary>
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.Formula.Core
{
    /// <summary>
    /// FentaVan.Formula.Core also gets its own placeholder, although its nested namespaces declared
    /// below already bring it into existence.
    /// </summary>
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.Formula.Core.Binding
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.Formula.Core.Tokenizer
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.IO.Dialogs
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.WPF.Controls.ViewModels
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace FentaVan.WPF.Selectors
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace Pririra.External
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Common.Models
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Ctums
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.External
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.External.LoadCases
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.External.Punching
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Modelling.Contracts
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Project.Extensions
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Project.Flat.Geometry
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.WPF.Controlls
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.CommandManagers
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.Commands.Contracts
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.Commands.Internals
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.Controls.Input
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.Dialogs
{
    internal static class NamespacePlaceholder
    {
    }
}


namespace ProFi.Windows.ViewModels.Contracts
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.ViewModels.Extensions
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.ViewModels.Views
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Data.WPF
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Design.Conditions
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Exceptions
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Globalization
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Math.Geometry
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Update
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Update.Contracts
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Update.Contracts.Dialogs
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Update.Signature
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Update.WpfDialog
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Command
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Controlls.ViewModel
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Controls
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Windows.ViewModels.Structure
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Extensions
{
    /// <summary>
    /// Unlike the others, this empty class is named LINQExtensions; the using directive needs only
    /// some type in SellaVia.Extensions. A call qualified as SellaVia.Extensions.LINQExtensions
    /// resolves to this class first, because C# prefers a source type over an imported type of the
    /// same full name (warning CS0436).
    /// </summary>
    internal static class LINQExtensions
    {
    }
}
