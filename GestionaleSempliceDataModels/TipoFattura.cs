namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Purchase document types (FatturaAcquisto.Tipologia), as in PrivateModels.Enum.TipologiaDocumenti.
    /// </summary>
    public enum TipoFattura : byte
    {
        FatturaAcquisto = 4,
        BollaReso = 5
    }
}
