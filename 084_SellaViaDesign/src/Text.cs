namespace SellaVia.Design
{
    /// <summary>
    /// The common words of the programs' menus and dialogs. Each text is its key's own words,
    /// as no resource names another.
    /// </summary>
    public static class Text
    {
        public static string Calculation => "Calculation";
        public static string CalculationBase => "Calculation base";
        public static string Cancel => "Cancel";
        public static string Exit => "Exit";
        public static string Help => "Help";
        public static string Info => "Info";
        public static string Language => "Language";
        public static string New => "New";
        public static string Open => "Open";
        public static string Output => "Output";
        public static string PageSettings => "Page settings";
        public static string PartsList => "Parts list";
        public static string PlugIns => "PlugIns";
        public static string Preview => "Preview";
        public static string Print => "Print";
        public static string PrintExport => "Print export";
        public static string Recent => "Recent";
        public static string Save => "Save";
        public static string SaveAs => "Save as";
        public static string Tools => "Tools";
    }
}
