/*
 * Runs the BLL and repositories against real databases that the fixture builds from the shipped
 * scripts before the first test of the class. The users' database is made only when it cannot be
 * reached, and the test company database is deleted and made anew on each run. Tests use random
 * user names so that rows left in the users' database by earlier runs don't collide. Company rows
 * are seeded directly through GSDataModel before the code under test is called.
 */
using System;
using System.IO;
using System.Linq;
using GestionaleSempliceDataModels;
using GSBLL;
using GSBLL.Clienti;
using GSBLL.Utenti;
using GSModel.Utenti;
using Xunit;

namespace GS.Tests
{
    /// <summary>
    /// Makes the databases as the program's start does (License.Script with the shipped scripts),
    /// through the SQL Server stand-in; the test company database is made anew for each run.
    /// </summary>
    public class DatabaseFixture
    {
        /// <summary>
        /// The company database name, also the base name of the .mdf file deleted below.
        /// </summary>
        public const string Azienda = "GSPTestBLL";

        public DatabaseFixture()
        {
            string cartella = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
            // Deleting the file makes the company database start empty on each run; File.Delete
            // raises no error when the file itself is absent.
            File.Delete(Path.Combine(cartella, "Database", Azienda + ".mdf"));
            // The users' database is made only when missing, so the program's own one is kept; the
            // failed login is not to be answered again from the connection pool.
            if (!License.Script.TestConnection(CurrentSession.DbCoreConnection))
            {
                System.Data.SqlClient.SqlConnection.ClearAllPools();
                License.Script.ValidaDatabase(cartella, "GSPCoreUtenti", 1, "Aggiornamento", CurrentSession.DbCoreConnection, CurrentSession.DbMasterConnection);
            }
            // Set before the company database is validated; parallel runs are turned off for the
            // assembly because this session value is shared by every test class.
            CurrentSession.CurrentDBName = Azienda;
            License.Script.ValidaDatabase(cartella, Azienda, 1, "Aggiornamento", CurrentSession.DbConnection, CurrentSession.DbMasterConnection);
            AutoMapperInitialize.Initialize();
        }
    }

    /// <summary>
    /// IClassFixture makes xUnit build one DatabaseFixture before the first test of this class and
    /// share it across the class's tests.
    /// </summary>
    public class DataTests : IClassFixture<DatabaseFixture>
    {
        [Fact]
        public void Users_are_read_by_their_short_key_and_only_an_active_matching_user_is_valid()
        {
            var bll = new BLLDatUtenti();
            // A random ten-character hex suffix keeps the name unique in the users' database,
            // which survives between runs.
            string nome = "u" + Guid.NewGuid().ToString("N").Substring(0, 10);
            DTOUtente nuovo = bll.Add(new DTOUtente { Utente = nome, Password = "pw", FlgAttivo = 1 });

            // Reading back through the id that Add filled in shows that Add returns the key of the
            // stored row.
            Assert.Equal(nome, new BLLDatUtenti().Get((long)nuovo.IdUtente).Utente);

            DTOUtente trovato = new BLLDatUtenti().ValidateUser(new DTOUtente { Utente = nome, Password = "pw" });
            Assert.True(trovato.IsValid);
            Assert.Equal(nuovo.IdUtente, trovato.IdUtente);
            // The same name with a wrong password must not validate.
            Assert.False(new BLLDatUtenti().ValidateUser(new DTOUtente { Utente = nome, Password = "altra" }).IsValid);

            // Turning FlgAttivo to 0 and saving makes even the right password fail below: only an
            // active user is valid.
            nuovo.FlgAttivo = 0;
            new BLLDatUtenti().Update(nuovo, nuovo.IdUtente);
            Assert.False(new BLLDatUtenti().ValidateUser(new DTOUtente { Utente = nome, Password = "pw" }).IsValid);
        }

        [Fact]
        public void A_user_name_already_taken_is_refused_on_add_and_on_update()
        {
            var bll = new BLLDatUtenti();
            string primo = "a" + Guid.NewGuid().ToString("N").Substring(0, 10);
            string secondo = "b" + Guid.NewGuid().ToString("N").Substring(0, 10);
            bll.Add(new DTOUtente { Utente = primo, Password = "x", FlgAttivo = 1 });
            DTOUtente altro = bll.Add(new DTOUtente { Utente = secondo, Password = "x", FlgAttivo = 1 });

            // A duplicate name must be refused with a plain Exception whose message starts with
            // "###"; Assert.Throws matches that exact type, not subclasses.
            Assert.StartsWith("###", Assert.Throws<Exception>(() => new BLLDatUtenti().Add(new DTOUtente { Utente = primo, Password = "y" })).Message);
            // Renaming the second user to the first user's name must be refused on Update as well.
            altro.Utente = primo;
            Assert.StartsWith("###", Assert.Throws<Exception>(() => new BLLDatUtenti().Update(altro, altro.IdUtente)).Message);
        }

        [Fact]
        public void Customer_pick_list_starts_blank_and_shows_active_customers_only()
        {
            using (var db = new GSDataModel())
            {
                // The pick-list text is expected as ragioneSociale, cognome and nome joined by
                // spaces, then " - " and the customer code.
                db.Cliente.Add(new Cliente { ragioneSociale = "Rossi Srl", cognome = "Rossi", nome = "Mario", CodCliente = "C1", attivo = true });
                db.Cliente.Add(new Cliente { ragioneSociale = "Chiusa Snc", CodCliente = "C2", attivo = false });
                db.SaveChanges();
            }

            var lista = new BLLClienti().getListaClienti;

            // The first entry is blank, so the pick list starts with no customer chosen.
            Assert.Equal("", lista[0].Item2);
            Assert.Contains(lista, c => c.Item2 == "Rossi Srl Rossi Mario - C1");
            Assert.DoesNotContain(lista, c => c.Item2.StartsWith("Chiusa"));
        }

        [Fact]
        public void Invoices_share_one_number_sequence_unless_credit_notes_are_numbered_apart()
        {
            using (var db = new GSDataModel())
            {
                // Tipologia 1 numbered 5 and tipologia 2 numbered 7, in the same year and the same
                // numbering (IdNumDoc 1).
                db.Ordine.Add(new Ordine { tipologia = 1, numero = 5, dataOrdine = new DateTime(2026, 3, 1), IdNumDoc = 1 });
                db.Ordine.Add(new Ordine { tipologia = 2, numero = 7, dataOrdine = new DateTime(2026, 4, 1), IdNumDoc = 1 });
                db.SaveChanges();
            }

            using (var repo = new RepoOrdini())
            {
                // With the last argument false both documents count, so the highest is 7 and the
                // next 8; with true, the tipologia 2 document is numbered apart, so 5 gives 6; a
                // year with no documents starts at 1.
                Assert.Equal(8, repo.getNewProgressivo(1, 2026, 1, false));
                Assert.Equal(6, repo.getNewProgressivo(1, 2026, 1, true));
                Assert.Equal(1, repo.getNewProgressivo(1, 2025, 1, false));
            }
            using (var db = new GSDataModel())
            {
                // For a new document in the same year and numbering, 7 is refused because it is
                // taken, and 9 is accepted because it is free.
                Assert.False(RepoOrdini.ValidaProgressivo(db, 7, 0, 1, new DateTime(2026, 5, 1), 1, false));
                Assert.True(RepoOrdini.ValidaProgressivo(db, 9, 0, 1, new DateTime(2026, 5, 1), 1, false));
            }
        }
    }
}
