using System.Collections.Generic;
using GSModel.EmailTemplate;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.TabelleDiBase
{
    /// <summary>
    /// Defines the placeholders that can be used in e-mail templates.
    /// </summary>
    public class BLLEmailKey 
    {
        /// <summary>
        /// Metodo inizializza la lista delle stringhe chiave, di default sono settate le stringhe di base, con il tempo saranno aggiunte nuove stringhe
        /// </summary>
        /// <returns></returns>
        public List<DTOEmailTemplateKeyValue> GetDefinedKey()
        {
            // BLLEmailValue fills these by index, so the order here (nome, cognome, rifordine,
            // codspedizione, nomenegozio) must not change. Add new keys only at the end.
            List<DTOEmailTemplateKeyValue> ListaKey = new List<DTOEmailTemplateKeyValue>(){ new DTOEmailTemplateKeyValue(){ Key ="{nome}", Description =" - Nome" },
            new DTOEmailTemplateKeyValue(){ Key ="{cognome}", Description =" - Cognome(Ragione Sociale)" },
            new DTOEmailTemplateKeyValue(){ Key ="{rifordine}", Description =" - Riferimento Ordine" },
            new DTOEmailTemplateKeyValue(){ Key ="{codspedizione}", Description =" - Codice Spedizione" }, 
            new DTOEmailTemplateKeyValue(){ Key ="{nomenegozio}", Description =" - Nome Negozio" }};
            return ListaKey;
        }
    }
}
