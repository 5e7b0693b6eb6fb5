/*
 * Pair in which both Key and Value are strings, null until assigned.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePairString
    {
        public string Key { get; set; }
        public string Value { get; set; }
    }
}
