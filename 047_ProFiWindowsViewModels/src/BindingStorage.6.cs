using FentaVan.Bindings.Storage;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Modelling.Contracts;
using ProFi.Windows.ViewModels.Contracts;

namespace ProFi.Windows.ViewModels
{
  public sealed partial class BindingStorage : BindingCollection
  {

  }
}
