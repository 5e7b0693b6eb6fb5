/*
 * Order-list filter that adds filtro, document number, ckSped, shop, carrier and an optional date
 * range to the BaseFiltri paging fields.
 */
using System;

namespace GSModel.Ordini
{
    public class DTOListaOrdiniFiltri : BaseFiltri
    {
        public string filtro { get; set; }
        public string NumDoc { get; set; }
        public short ckSped { get; set; }
        public Int16 idShop { get; set; }
        public Int32 idVettore { get; set; }
        public DateTime? DataDal { get; set; }
        public DateTime? DataAl { get; set; }

    }
}
