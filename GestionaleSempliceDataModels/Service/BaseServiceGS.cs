/*
 * Binds the generic BaseService to the GSDataModel context instead.
 */
using ServiceManager;

namespace GestionaleSempliceDataModels.Service
{
    public class BaseServiceGS<TObject> : BaseService<TObject,GSDataModel> where TObject : class
    {

        
    }
}
