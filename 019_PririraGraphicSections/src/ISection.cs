namespace Pririra.Graphic.Sections
{
    /// <summary>
    /// The common type of the drawing sections (line, arc, polygon).
    /// </summary>
    public interface ISection
    {
    }
}
