/*
 * Decimal-keyed pair plus a predefinito flag that defaults to false.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePairDecimalPredefinito
    {
        public decimal Key { get; set; }
        public string Value { get; set; }
        public bool predefinito { get; set; }



    }
}
