using ProFi.Contracts.HDBS;

namespace HDBS.Db
{
    /// <summary>
    /// Options of the anchor configuration (IAnchorConfig.InputOptions) that the checks test for:
    /// the anchor spacing across the plate (Sa) or along it (Sb) entered by the user.
    /// </summary>
    public static class COptionsAC
    {
        public const EAnchorInputOption WidthAnchorPlate = EAnchorInputOption.InputA;

        public const EAnchorInputOption LengthAnchorPlate = EAnchorInputOption.InputB;
    }
}
