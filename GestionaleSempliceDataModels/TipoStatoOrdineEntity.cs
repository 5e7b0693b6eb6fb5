namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Invoice sub-types (Ordine.IdSTFattura) that change how the lines are shown: a deferred
    /// invoice bills goods already shipped, an advance invoice bills amounts, not products.
    /// </summary>
    public enum TipoStatoOrdineEntity : byte
    {
        Spedito = 3,
        Fatturato = 4
    }
}
