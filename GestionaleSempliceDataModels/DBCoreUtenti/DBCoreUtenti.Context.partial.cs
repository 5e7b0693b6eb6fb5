/*
 * Declares the three entity sets of the DBCoreUtenti context and, when the model is built, maps
 * every string column of Bas_DataBase and Dat_Utenti as non-Unicode.
 */
using System.Data.Entity;
using System.Data.Entity.Infrastructure;

namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    public partial class DBCoreUtenti : DbContext
    {

        public virtual DbSet<GestionaleSempliceDataModels.DBCoreUtenti.Bas_DataBase> Bas_DataBase { get; set; }

        public virtual DbSet<GestionaleSempliceDataModels.DBCoreUtenti.project> project { get; set; }

        public virtual DbSet<GestionaleSempliceDataModels.DBCoreUtenti.Dat_Utenti> Dat_Utenti { get; set; }


        /// <summary>
        /// EF6 calls this once per context type, when it first builds and caches the model, so
        /// later instances reuse the mapping; IsUnicode(false) makes SQL Server columns varchar
        /// instead of nvarchar.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            
            modelBuilder.Entity<GestionaleSempliceDataModels.DBCoreUtenti.Bas_DataBase>()
                            .Property(e => e.AliasDataBase)
                            .IsUnicode(false);

            modelBuilder.Entity<GestionaleSempliceDataModels.DBCoreUtenti.Bas_DataBase>()
                            .Property(e => e.NomeDataBase)
                            .IsUnicode(false);

            modelBuilder.Entity<GestionaleSempliceDataModels.DBCoreUtenti.Bas_DataBase>()
                            .Property(e => e.DbConnection)
                            .IsUnicode(false);

            // Non-Unicode columns hold only characters of the database code page, so Password and
            // Utente values with other characters are not stored as typed.
            modelBuilder.Entity<GestionaleSempliceDataModels.DBCoreUtenti.Dat_Utenti>()
                            .Property(e => e.Password)
                            .IsUnicode(false);

            modelBuilder.Entity<GestionaleSempliceDataModels.DBCoreUtenti.Dat_Utenti>()
                .Property(e => e.Utente)
                .IsUnicode(false);

         
            
        }
    }
}
