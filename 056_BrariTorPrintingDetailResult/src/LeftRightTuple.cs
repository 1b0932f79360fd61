/*
 * Plain pairs: a value for each side, and a display text with its number.
 */
namespace BrariTor.Printing.DetailResult
{
    public struct LeftRightTuple<T>
    {
        public T Left;
        public T Right;
    }

    public struct TextValueTuple
    {
        public string Text;
        public double Value;
    }
}
