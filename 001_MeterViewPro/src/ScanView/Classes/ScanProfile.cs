namespace ScanView.Classes
{
    /// <summary>
    /// Eine gespeicherte Scan-Einstellung: DPI, Farbmodus, Bereich, Einzug und Helligkeit.
    /// </summary>
    internal sealed class ScanProfile
    {
        /// <summary>
        /// The index properties have no range check here, so a saved number outside the list it
        /// selects from is kept unchanged.
        /// </summary>
        public string Name { get; set; } = "";

        /// <summary>Nummer der DPI-Stufe – Grundwert ist die dritte.</summary>
        public int DpiIndex { get; set; } = 2;

        /// <summary>Welcher Farbmodus.</summary>
        public int ColorIndex { get; set; }

        /// <summary>Welche Scanbereich-Vorlage.</summary>
        public int AreaIndex { get; set; }

        /// <summary>Einzelblatt oder Vorlageneinzug.</summary>
        public int FeedIndex { get; set; }

        /// <summary>Prozent, ohne Nachkommastelle.</summary>
        public int Brightness { get; set; }
    }
}
