namespace SellaVia.WPF.Controlls
{
    /// <summary>
    /// The kind of value a text box takes: any object, a whole number or a decimal number.
    /// </summary>
    public enum ValueTypeOf
    {
        Object,
        Int,
        Double
    }
}
