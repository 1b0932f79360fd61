using System.ComponentModel;

namespace BrariTor.Calculation
{
  /// <summary>
  /// Summary description for IResults.
  /// </summary>
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public interface IResults
  {
    #region Properties (public)

    // Public Properties (3) 

    bool IsSuccessful { get; }

    /// <summary>
    /// The left and right side each carry their own results.
    /// </summary>
    ISideResults Left { get; }

    ISideResults Right { get; }

    #endregion Properties
  }
}
