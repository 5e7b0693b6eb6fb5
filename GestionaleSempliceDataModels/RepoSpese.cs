/*
 * Serves the list of expense types from a static cache shared by every instance. The first read of
 * ListaSpese loads the list through that instance's context, sorted by description. ResetRepoSpese
 * clears the cache so that the next read reloads it. Callers receive the cached list itself, not a
 * copy.
 */
using GestionaleSempliceDataModels.PrivateModels;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoSpese : IDisposable
    {
        GSDataModel _db;
        public RepoSpese()
        {
            _db = new GSDataModel();
        }
        public void Dispose()
        {
            if (_db != null)
            {
                _db.Dispose();
                _db = null;
            }
        }


        #region ListaSpese
        static List<Spese> stRepoSpese;

        public static void ResetRepoSpese()
        {
            stRepoSpese = null;
        }

        public List<Spese> ListaSpese
        {
            get
            {
                if (stRepoSpese == null)
                {
                    stRepoSpese = _db.Bas_Spese.OrderBy(p => p.DesSpese).Select(p => new Spese
                    {
                        IdSpese = p.IdSpese,
                        DesSpese = p.DesSpese,
                        Importo = p.Importo,
                        IdIva = p.Iva.idIva,
                        FlgAttivo = p.FlgAttivo
                    }).ToList();

                    // A blank entry with IdSpese 0 goes first; because its FlgAttivo is 1, it also
                    // appears in ListaSpeseAttivi.
                    stRepoSpese.Insert(0, new Spese
                    {
                        IdSpese = 0,
                        DesSpese = "",
                        Importo = 0,
                        IdIva = 0,
                        FlgAttivo = 1
                    });
                }

                return stRepoSpese;
            }
        }

        /// <summary>
        /// Filters the cached list in memory and builds a new list on each call.
        /// </summary>
        public List<Spese> ListaSpeseAttivi()
        {
            return ListaSpese.Where(p => p.FlgAttivo == 1).ToList();
        }

        #endregion


        /// <summary>
        /// Searches the cached list, so id 0 returns the blank entry and an unknown id returns
        /// null.
        /// </summary>
        public Spese getSpese(int idSpese)
        {
            return ListaSpese.Where(p => p.IdSpese == idSpese).FirstOrDefault();
        }



    }
}
