/*
 * Pairs a Byte action-type id with its description, in namespace GestionaleSempliceDataModels.
 */
namespace GestionaleSempliceDataModels
{
    public class DTOBasTipoAzioni
    {
        public byte IdTipoAzione { get; set; }
        public string DesTipoAzione { get; set; }
    }
}
