/*
 * Key/Value pair with two address strings, an IdParent link and a predefinito flag that is false
 * unless set.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class IndirizziDocumenti
    {
        public int Key { get; set; }
        public string Value { get; set; }
        public string IndirizzoSpedizioni { get; set; }
        public string IndirizzoFatturazioni { get; set; }
        public int IdParent { get; set; }
        public bool predefinito { get; set; }
    }
}
