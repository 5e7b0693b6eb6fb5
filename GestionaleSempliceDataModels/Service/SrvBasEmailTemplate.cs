using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;
using System.Linq;

namespace GestionaleSempliceDataModels.Service
{
    /// <summary>
    /// Service for e-mail templates. Adding a template also creates its per-language rows.
    /// </summary>
    public class SrvBasEmailTemplate : BaseServiceGS<Bas_EmailTemplate>
    {
        /// <summary>
        /// Adds two empty language rows, for the Email and Sms action types, for each Bas_Lang row before
        /// saving. With three languages the template gains six rows. With no languages it gains
        /// none.
        /// </summary>
        public override Bas_EmailTemplate Add(Bas_EmailTemplate t)
        {
            // Reads the languages from the same context, so the new rows match that database.
            var LangList = _context.Bas_Lang.ToList();

            foreach (var item in LangList)
            {
                t.Bas_EmailTemplateLang.Add(new Bas_EmailTemplateLang()
                {
                    Id_TipoAzione = (byte)GSModel.Enum.TipoAzione.Email,
                    Id_Lang = item.Id_lang,
                    Oggetto = "",
                    Testo = ""
                });

                t.Bas_EmailTemplateLang.Add(new Bas_EmailTemplateLang()
                {
                    Id_TipoAzione = (byte)GSModel.Enum.TipoAzione.Sms,
                    Id_Lang = item.Id_lang,
                    Oggetto = "",
                    Testo = ""
                });
            }
            
            // The language rows go through base.Add together with the template, as one graph.
            return base.Add(t);
        }
    }
}
