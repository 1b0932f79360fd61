// Imported by BindingSourceManager; nothing of it is used there yet.
namespace FentaVan.Bindings.Extensions.Expressions
{
}
