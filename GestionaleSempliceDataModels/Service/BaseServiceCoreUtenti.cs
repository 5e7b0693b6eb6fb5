/*
 * Binds the generic BaseService to the DBCoreUtenti context, so services deriving from it work on
 * that database.
 */
using ServiceManager;

namespace GestionaleSempliceDataModels.Service
{
    public class BaseServiceCoreUtenti<TObject> : BaseService<TObject, GestionaleSempliceDataModels.DBCoreUtenti.DBCoreUtenti> where TObject : class
    {
    }
}
