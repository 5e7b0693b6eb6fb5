namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Document types (Ordine.tipologia) that change how a sales document is shown; the value is
    /// that of PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto.
    /// </summary>
    public enum TipoDocEntity : short
    {
        FatturaDiTrasporto = 6
    }
}
