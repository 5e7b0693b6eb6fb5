namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Row types of a document line (ProdottoOrdine.IdTipologiaRow), as the screens write them:
    /// 1 product row, 4 document (operazione) row, 5 free text, 6 in-line description, 7 comment.
    /// </summary>
    public enum RigaDocTypeEntity : short
    {
        Riga = 1,
        Fatture = 4,
        TestoLibero = 5,
        RigaNotaOrdine = 6,
        RigaCommento = 7
    }
}
