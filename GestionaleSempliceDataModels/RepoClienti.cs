/*
 * Reads customer addresses through one database context opened per repository instance. A stored
 * procedure supplies the address rows used on documents, keyed either by customer or by address,
 * while getIndirizzoDattagli reads the full address entity straight from its table. Dispose
 * releases the context and sets it to null.
 */
using GestionaleSempliceDataModels.PrivateModels;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;

namespace GestionaleSempliceDataModels
{
    public class RepoClienti : IDisposable
    {
        GSDataModel _db;
        public RepoClienti()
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
        /// Runs the procedure by customer, passing 0 as the address parameter; ToList materialises
        /// the rows before returning.
        /// </summary>
        private List<IndirizziDocumenti> getIndirizziCliente(int idCliente)
        {
            int idIndirizzo = 0;

            return _db.Database.SqlQuery<IndirizziDocumenti>(
                "exec Sel_IndirizziClientiDocumenti @idCliente,@idIndirizzo ",
                new SqlParameter("idCliente", idCliente),
                new SqlParameter("idIndirizzo", idIndirizzo)).ToList();
        }

        public List<KeyValuePair> ListaIndirizziClienti(int idCliente, bool space)
        {
            var retVal = getIndirizziCliente(idCliente).Select(p => new KeyValuePair
            {
                Key = p.Key,
                Value = p.Value
            }).ToList();

            // With space set, a blank entry keyed 0 goes first, so two addresses come back as
            // three items with the blank at index 0.
            if (space)
                retVal.Insert(0, new KeyValuePair
                {
                    Key = 0,
                    Value = ""
                });

            return retVal;
        }

        /// <summary>
        /// Same procedure keyed by address, with 0 passed as the customer; only the first row is
        /// kept, and the result is null when there is none.
        /// </summary>
        public IndirizziDocumenti getIndirizzo(long idIndirizzo)
        {
            int idCliente = 0;

            return _db.Database.SqlQuery<IndirizziDocumenti>(
                "EXEC dbo.Sel_IndirizziClientiDocumenti @idCliente,@idIndirizzo"
                , new SqlParameter("idCliente", idCliente),
                new SqlParameter("idIndirizzo", idIndirizzo)).FirstOrDefault();
        }

        public IndirizzoCliente getIndirizzoDattagli(long idIndirizzo)
        {
            return _db.IndirizzoCliente.Where(p => p.idIndirizzoCliente == idIndirizzo).FirstOrDefault();
        }

        /// <summary>
        /// Loads all of the customer's addresses and then picks, in memory, the first one flagged
        /// predefinito; the result is null if none is flagged.
        /// </summary>
        public IndirizziDocumenti IndirizzoPredefinito(int idCliente)
        {
            var indirizzi = getIndirizziCliente(idCliente);

            return indirizzi.Where(p => p.predefinito == true).FirstOrDefault();
        }
    }
}
