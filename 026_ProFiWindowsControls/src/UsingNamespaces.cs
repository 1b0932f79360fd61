// The files of this assembly name these namespaces in using directives; a namespace needs a type to exist.
namespace ProFi.Windows.ViewModels.Reinforcement
{
    internal static class NamespacePlaceholder
    {
    }
}

namespace SellaVia.Extensions
{
    internal static class NamespacePlaceholder
    {
    }
}
