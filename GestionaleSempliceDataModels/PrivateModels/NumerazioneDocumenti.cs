/*
 * Record with int id, name, byte FlgAttivo, and IdTipoDoc typed short like TipologiaDocumenti, so
 * casts between them need no conversion.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class NumerazioneDocumenti
    {
        public int IdNumDoc { get; set; }
        public string NameNumDoc { get; set; }
        public short IdTipoDoc { get; set; }
        public byte FlgAttivo { get; set; }


    }
}
