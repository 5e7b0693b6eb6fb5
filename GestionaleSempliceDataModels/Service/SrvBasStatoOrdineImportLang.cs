/*
 * Service for Bas_StatoOrdineImport_Lang that adds a lookup by the pair IdStOrdineImport and
 * Id_Lang, made through the inherited Find with both conditions required.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvBasStatoOrdineImportLang : BaseServiceGS<Bas_StatoOrdineImport_Lang>
    {
        public Bas_StatoOrdineImport_Lang Get(long id, short idlang)
        {
            return this.Find(f => f.IdStOrdineImport == id && f.Id_Lang == idlang);

        }
    }
}
