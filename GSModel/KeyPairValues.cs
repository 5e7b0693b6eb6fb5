/*
 * Generic pair of a key of any type T and a string label.
 */
namespace GSModel
{
    public class KeyPairValues<T>
    {
        public T Key { get; set; }
        public string Value { get; set; }
    }
}
