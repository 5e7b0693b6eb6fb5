using GestionaleSempliceDataModels.PrivateModels;
using System;
using System.Collections.Generic;

namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Context and disposal shared by the lookup repositories; each owns one GSDataModel.
    /// </summary>
    public abstract class RepoBase : IDisposable
    {
        protected GSDataModel _db;
        protected RepoBase()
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

        /// <summary>
        /// Puts the blank item (Key 0) the combos use for "none" at the top of the list.
        /// </summary>
        protected static List<KeyValuePair> ConRigaVuota(List<KeyValuePair> lista)
        {
            lista.Insert(0, new KeyValuePair { Key = 0, Value = "" });
            return lista;
        }
    }
}
