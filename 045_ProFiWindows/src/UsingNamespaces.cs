// The files of this assembly name these namespaces in using directives; a namespace needs a type to exist.
namespace SellaVia.Exception
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.WPF.ViewModel
{
    internal static class NamespacePlaceholder
    {
    }
}
