/*
 * Key/Value pair keyed by int; an unset key reads as zero.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePairInt
    {

        public int Key { get; set; }
        public string Value { get; set; }
    }
}
