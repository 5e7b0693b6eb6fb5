/*
 * Long-keyed pair with a predefinito flag that stays false unless assigned.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePairPredefinito
    {

        public long Key { get; set; }
        public string Value { get; set; }

        public bool predefinito { get; set; }

    }
}
