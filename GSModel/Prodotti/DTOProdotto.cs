/*
 * Declares an empty product type that carries no data.
 */
namespace GSModel.Prodotti
{
    public class DTOProdotto
    {
    }
}
