/*
 * Non-generic long-keyed pair, separate from the generic System.Collections.Generic.KeyValuePair.
 */
using System.Collections.Generic;

namespace GestionaleSempliceDataModels.PrivateModels
{
    public class KeyValuePair
    {
        public long Key { get; set; }
        public string Value { get; set; }
    }
}
