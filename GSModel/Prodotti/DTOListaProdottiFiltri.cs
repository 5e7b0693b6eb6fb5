/*
 * Product-list filter with the same paging, ordering and text fields as BaseFiltri, declared here
 * directly because it does not derive from it, plus combination, stock-movement, shop and language
 * options.
 */
namespace GSModel.Prodotti
{
    public class DTOListaProdottiFiltri
    {
        /*
         * N Pagina
         */
        public int NPagina { get; set; }

        /*
         * Size Pagina
         */
        public int SizePagina { get; set; }

        /*
         * Order By
         */
        public string OrderBY { get; set; }

        /*
         * Filtro
         */
        public string FiltroStringa { get; set; }


        /*
         * Filtro Combinazioni
         */
        public short AddCombinazioni { get; set; }

        public short FlgMovMagazzino { get; set; }

        public short IdShop { get; set; }

        public int IdLingua { get; set; }

    }
}
