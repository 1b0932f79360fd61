using Pririra.Calculation.Contracts;
using Pririra.Contracts;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Model für die geometrischen Abmessungen eines Stahlbetonstützen-/-wand-Anschlusses.
    /// </summary>
    internal class ColumnGeometryModel : IColumnGeometryModel
    {
        #region Constructor

        #region ColumnGeometryModel()
        /// <summary>
        /// Konstruktor.
        /// </summary>
        public ColumnGeometryModel()
        {
        }
        #endregion

        #endregion

        #region Interface IColumnGeometryModel

        #region Properties

        /// <summary>
        /// Fall für Batis-/ETA-Verankerung
        /// 1 = Anschluss ohne Kipp-Ausklinken
        /// 2 = einseitig (links) bündiger Anschluss Ripp
        /// 3 = einseitig (links) nicht bündiger Anschluss Ripp
        /// 4 = einseitig (links) bündiger Anschluss Scheibe Ripp
        /// 5 = einseitig (links) nicht bündiger Anschluss Scheibe Ripp
        /// 6 = zweiseitig bündig gleich hoher Anschluss Ripp
        /// 7 = zweiseitig bündig ungleich hoher Anschluss Ripp
        /// 8 = zweiseitig nicht bündig gleich hoher Anschluss Ripp
        /// 9 = zweiseitig nicht bündig ungleich hoher Anschluss Ripp
        /// 10 = zweiseitig bündig und links nicht bündig gleich hoher Anschluss Ripp
        /// </summary>
        public int GeoCase { get; set; }


        /// <summary>
        /// The dimensions a, a1, b, b1, c and e are stored exactly as set. This class applies no
        /// range or unit checks, so any rule on their values has to be kept by the code that fills
        /// them.
        /// </summary>
        public double a { get; set; }

        public double a1 { get; set; }

        public double b { get; set; }

        public double b1 { get; set; }

        public double c { get; set; }

        public double e { get; set; }

        public EPositionOfEdge PositionOfEdge { get; set; }

        /// <summary>
        /// The three blade-column flags are independent. Nothing here keeps IsBladeColumn
        /// consistent with A_IsBladeColumn or B_IsBladeColumn.
        /// </summary>
        public bool IsBladeColumn { get; set; }

        public bool A_IsBladeColumn { get; set; }

        public bool B_IsBladeColumn { get; set; }
        #endregion

        #endregion
    }
}
