/*
 * Concrete AbstractModelProvider whose Model is set directly, without any binding.
 */
namespace BrariTor
{
    public class SimpleModelProvider<T> : AbstractModelProvider<T>
    {
        #region Constructors (public)

        public SimpleModelProvider()
        {
        }

        #endregion Constructors
    }
}
