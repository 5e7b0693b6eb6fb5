/*
 * Lists and reads database entries from the DBCoreUtenti context, which each instance owns and
 * releases on Dispose.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    public class RepoDataBase : IDisposable
    {
        private DBCoreUtenti _db;
        public RepoDataBase()
        {
            _db = new DBCoreUtenti();
        }

        /// <summary>
        /// Every read of this property runs a new query, returning key/alias pairs sorted by alias.
        /// </summary>
        public List<GestionaleSempliceDataModels.PrivateModels.KeyValuePairInt> GetListaDataBase
        {
            get
            {
                return _db.Bas_DataBase.OrderBy(p=>p.AliasDataBase).Select(p => new GestionaleSempliceDataModels.PrivateModels.KeyValuePairInt
                {
                    Key = p.IdDataBase,
                    Value = p.AliasDataBase
                }).ToList();
            }
        }

        /// <summary>
        /// Returns null when no entry has this id.
        /// </summary>
        public Bas_DataBase getDataBase(short id)
        {
            return _db.Bas_DataBase.Where(p =>p.IdDataBase == id).FirstOrDefault();
        }

        public void Dispose()
        {
            if (_db != null)
            {
                _db.Dispose();
                _db = null;
            }
        }
    }
}
