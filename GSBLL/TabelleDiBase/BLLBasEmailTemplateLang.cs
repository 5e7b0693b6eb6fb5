/*
 * Exposes the shared BaseManager operations for language variants of email templates, linking
 * their DTO, entity and service types.
 */
using GSModel.EmailTemplate;
using GestionaleSempliceDataModels;
using ServiceManager;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.TabelleDiBase
{
    public class BLLBasEmailTemplateLang : BaseManager<DTOBasEmailTemplateLang, Bas_EmailTemplateLang, SrvBasEmailTemplateLang>
    {
    }
}
