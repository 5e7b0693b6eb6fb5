/*
 * Key/Value pair whose key is a decimal, with settable properties.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePairDecimal
    {
        public decimal Key { get; set; }
        public string Value { get; set; }

       
    }
}
