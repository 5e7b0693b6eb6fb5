/*
 * Manages user records. It rejects a username that already exists when adding or updating a user,
 * and checks login name, password and active flag.
 */
using GestionaleSempliceDataModels.DBCoreUtenti;
using GestionaleSempliceDataModels.Service;
using GSModel.Utenti;
using ServiceManager;
using System;
using System.Linq;

namespace GSBLL.Utenti
{
    public class BLLDatUtenti : BaseManager<DTOUtente, Dat_Utenti, SrvDatUtenti>
    {
        public override DTOUtente Add(DTOUtente t)
        {
            if (_service.Find(f => f.Utente == t.Utente) != null)
            {
                throw new Exception("###Attenzione, username già presente");
            }
            return base.Add(t);
        }
        public override DTOUtente Update(DTOUtente t, long key)
        {
            // Users whose IdUtente equals t.IdUtente are left out of the check, so saving a user
            // without changing its name does not count as a duplicate.
            if (_service.Find(f => f.Utente == t.Utente && t.IdUtente != f.IdUtente) != null)
            {
                throw new Exception("###Attenzione, username già presente");
            }
            return base.Update(t, key);
        }
        public DTOUtente ValidateUser(DTOUtente ute)
        {
            // If no active user matches both name and password, the caller's own object comes
            // back. IsValid is true only when a stored record was found, which the code tells by
            // comparing references.
            DTOUtente t = FindAll(f => f.Utente == ute.Utente && f.Password == ute.Password && f.FlgAttivo == 1).FirstOrDefault() ?? ute;
            t.IsValid = t != ute;
            return t;
        }
    }
}
