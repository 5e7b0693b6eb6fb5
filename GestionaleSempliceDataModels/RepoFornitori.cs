using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoFornitori : RepoBase
    {
        /// <summary>
        /// Static like RepoSpese: one list of active suppliers shared by every RepoFornitori until
        /// ResetFornitori, after which the next read reloads it.
        /// </summary>
        static List<KeyValuePair> stRepoFornitori;

        public static void ResetFornitori()
        {
            stRepoFornitori = null;
        }

        /// <summary>
        /// Key is idFornitore, Value "RagSoc Cognome Nome"; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaFornitori
        {
            get
            {
                if (stRepoFornitori == null)
                {
                    stRepoFornitori = ConRigaVuota(_db.Fornitore.Where(p => p.attivo)
                        .Select(p => new { p.idFornitore, p.ragioneSociale, p.cognome, p.nome }).ToList()
                        .Select(p => new KeyValuePair { Key = p.idFornitore, Value = (p.ragioneSociale + " " + p.cognome + " " + p.nome).Trim() })
                        .OrderBy(p => p.Value).ToList());
                }
                return stRepoFornitori;
            }
        }

        public Fornitore getbyid(int idFornitore)
        {
            return _db.Fornitore.Where(p => p.idFornitore == idFornitore).FirstOrDefault();
        }

        /// <summary>
        /// The address text has the supplier's name, the street and "CAP Town (Prov)" on separate
        /// lines, split by the literal "char(10)" as in the customer addresses.
        /// </summary>
        private List<IndirizziDocumenti> getIndirizziFornitore(IQueryable<IndirizzoFornitore> indirizzi)
        {
            return indirizzi
                .Select(p => new
                {
                    p.idIndirizzoFornitore,
                    p.idFornitore,
                    p.indirizzo,
                    p.predefinito,
                    p.Fornitore.ragioneSociale,
                    p.Fornitore.cognome,
                    p.Fornitore.nome,
                    p.Comune.CAP,
                    Comune = p.Comune.Nome,
                    p.Comune.Provincia.Sigla
                }).ToList()
                .Select(p =>
                {
                    string testo = (p.ragioneSociale + " " + p.cognome + " " + p.nome).Trim() + "char(10)" + p.indirizzo + "char(10)" +
                                   (p.CAP + " " + p.Comune + (string.IsNullOrEmpty(p.Sigla) ? "" : " (" + p.Sigla + ")")).Trim();
                    return new IndirizziDocumenti
                    {
                        Key = p.idIndirizzoFornitore,
                        Value = p.indirizzo,
                        IndirizzoSpedizioni = testo,
                        IndirizzoFatturazioni = testo,
                        IdParent = p.idFornitore,
                        predefinito = p.predefinito == true
                    };
                }).ToList();
        }

        public List<KeyValuePair> ListaIndirizziFornitore(int idFornitore)
        {
            return getIndirizziFornitore(_db.IndirizzoFornitore.Where(p => p.idFornitore == idFornitore)).Select(p => new KeyValuePair { Key = p.Key, Value = p.Value }).ToList();
        }

        /// <summary>
        /// Null when no address of the supplier is flagged predefinito.
        /// </summary>
        public IndirizziDocumenti IndirizzoPredefinito(int idFornitore)
        {
            return getIndirizziFornitore(_db.IndirizzoFornitore.Where(p => p.idFornitore == idFornitore)).Where(p => p.predefinito).FirstOrDefault();
        }

        public IndirizziDocumenti getIndirizzo(int idIndirizzo)
        {
            return getIndirizziFornitore(_db.IndirizzoFornitore.Where(p => p.idIndirizzoFornitore == idIndirizzo)).FirstOrDefault();
        }
    }
}
