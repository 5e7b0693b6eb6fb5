using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoGruppiFatturazione : RepoBase
    {
        /// <summary>
        /// Static like RepoSpese: one list shared by every RepoGruppiFatturazione until
        /// ResetGruppiFatturazione, after which the next read reloads it.
        /// </summary>
        static List<KeyValuePair> stRepoGruppi;

        public static void ResetGruppiFatturazione()
        {
            stRepoGruppi = null;
        }

        /// <summary>
        /// Key is IdGruppoFat, Value the group name; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaGruppiFatturazione
        {
            get
            {
                if (stRepoGruppi == null)
                {
                    stRepoGruppi = ConRigaVuota(_db.Bas_GruppiFatturazione.OrderBy(p => p.DesGruppoFat).Select(p => new KeyValuePair { Key = p.IdGruppoFat, Value = p.DesGruppoFat }).ToList());
                }
                return stRepoGruppi;
            }
        }
    }
}
