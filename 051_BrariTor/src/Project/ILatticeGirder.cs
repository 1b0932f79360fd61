using System;
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    /// <summary>
    /// Bindable lattice girder input for one position.
    /// </summary>
    public interface ILatticeGirder : INotifyPropertyChanged, ICloneable
    {
        bool IsBaseLatticeGirder { get; set; }
        ELatticeGirderDirection Direction { get; set; }

        /// <summary>
        /// Berechnungsfälle für Gitterträger als Montageträger:
        /// </summary>
        /// <remarks>
        /// 1) Gitterträger mit oder ohne Ortbeton über die gesamte Breite (B); ein Montageträger kann an zwei verschiedenen Stellen angeschlagen werden.
        /// => Info: B kann nicht separat eingegeben werden sondern alle Gitterträger als Montageträger werden aus dem vorhandenen Randträger und den vorhandenen Zwischenträgern übernommen.
        ///             Die Durchbiegung des Montageträgers ergibt sich nach der rechnerischen maximal zulässigen Kragarmlänge (l_max),
        ///             die gilt aber nur bei Anschlagpunkt links (Parameter "Abstand verkürzt Kragarm links"). Bei Anschlagpunkt rechts muss der bei diesem Blatt übernommene Randträger separat auf die rechnerisch maximal zulässige Kragarmlänge (l_max) für Anschlagpunkt rechts nachgewiesen werden,
        ///             wenn diese geringer als die Überstandslänge des vorhandenen Randträgers ist.
        /// 2) Maximaler Abstand zwischen linken und rechten Anschlagpunkten (Parameter "Kürzerer Kragarm") ist abhängig vom Einbauzustand,
        /// wenn Kürzerer Kragarm größer als l_max ist, als Nachweishinweis ausgeben und Erhöhung auf vorhandene Kragarmlänge vornehmen.
        /// 3) Montageträger &lt;= Breite n
        /// 4) Anzahl Gitterträger (AnzahlTr) und Abstand Mitten Gitterträger (aTr) => ist relevant, um die Breitenzahl des Montageträgers (Anzahl_Breiten) zu bestimmen
        /// Das Programm muss sich den Montageträger ermitteln anhand der Anzahl der Gitterträger und dann nach maßgebenden Fall wie oben beschrieben vorgehen.
        /// </remarks>
        [Obsolete("Entfällt seit Ermüdung")]
        ELatticeGriderServiceabilityInputOption AssemblingGirderInput { get; set; }

        /// <summary>
        /// Obsolete members stay so that older project files still load, but new code must not read
        /// them.
        /// </summary>
        [Obsolete("Entfällt seit Ermüdung")]
        IMeasurementProperty<Linear> SlabWidth { get; }
        /// <summary>
        /// Unlike the width and count beside it, this distance is not obsolete.
        /// </summary>
        IMeasurementProperty<Linear> AssemblingGirderDistance { get; }

        [Obsolete("Entfällt seit Ermüdung")]
        int AssemblingGirderCount { get; set; }
        /// <summary>
        /// Assembling and additional girders each have their own set of properties.
        /// </summary>
        ILatticeGirderProperties AssemblingLatticeGirderProperties { get; }

        ILatticeGirderProperties AdditionalLatticeGirderProperties { get; }
    }
}
