/*
 * Builds the list of active price lists for selection, with a blank entry first.
 */
using ServiceManager;
using System.Collections.Generic;
using System.Linq;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service.TabelleDiBase;
using GSModel;
using GSModel.Tabelle;

namespace GSBLL.Tabelle
{
    public class BLLListini : BaseManager<DTOListino, Bas_Listini, SrvListini>
    {
        /// <summary>
        /// Runs a new query each time the property is read. Nothing is cached.
        /// </summary>
        public List<System.Tuple<short, string>> getListaListini
        {
            get
            {
                List<System.Tuple<short, string>> lst = new List<System.Tuple<short, string>>();
                // The blank (0, "") entry is added before sorting, so it stays first. The entries
                // after it are only price lists with FlgAttivo equal to 1, ordered by description.
                lst.Add(new System.Tuple<short, string>(0, ""));
                lst.AddRange(_service.FindAll(c => c.FlgAttivo == 1).Select(S => new System.Tuple<short, string>(S.IdListino, S.DesListino)).OrderBy(o => o.Item2).ToList());
                return lst;
            }
        }
    }
}
