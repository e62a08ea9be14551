namespace ScanView.Classes
{
    /// <summary>
    /// PDF-Dokumenteigenschaften und PDF/A-Wunsch für die Ausgabe in einem Arbeitsgang.
    /// </summary>
    internal sealed record PdfMeta(string Title, string Subject, string Keywords, string Author, bool PdfA = false);
}
