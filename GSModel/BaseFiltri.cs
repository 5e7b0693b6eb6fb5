/*
 * Abstract base for list filters, giving paging, ordering and a free-text filter to derived types
 * such as DTOListaOrdiniFiltri.
 */
namespace GSModel
{
    public abstract class BaseFiltri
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

    }
}
