// The files of this assembly name these namespaces in using directives; a namespace needs a type to exist.
namespace SellaVia.Events
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Converter
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Elements
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.Elements.Controls
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace ProFi.Views.Measurement
{
    internal static class NamespacePlaceholder
    {
    }
}
