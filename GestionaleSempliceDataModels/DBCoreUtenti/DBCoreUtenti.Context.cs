/*
 * EF context that takes its connection from CurrentSession.DbCoreConnection, read each time an
 * instance is constructed.
 */
namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    
    public partial class DBCoreUtenti : DbContext
    {
        public DBCoreUtenti()
            : base(CurrentSession.DbCoreConnection)
        {
        }

    
    }
}
