using System;

namespace SupportUtility
{
    /// <summary>
    /// Reads a value of any kind as the type of its default: a null, DBNull or a value that does
    /// not convert (in the current culture) gives the default. An enum is read through its number,
    /// and a value that is not IConvertible (e.g. a MigraDoc Unit, "40mm") as text by its ToString.
    /// Also extension methods: GSBLL calls x.TryParse(0).
    /// </summary>
    public static class Utilities
    {
        public static T TryParse<T>(this object value, T def)
        {
            try
            {
                if (value == null || value == DBNull.Value)
                    return def;
                if (typeof(T).IsEnum)
                    return (T)Enum.ToObject(typeof(T), Convert.ToInt64(value));
                if (typeof(T) == typeof(string) && !(value is IConvertible))
                    return (T)(object)value.ToString();
                return (T)Convert.ChangeType(value, typeof(T));
            }
            catch
            {
                return def;
            }
        }

        public static decimal TryParseDecimal(this object value, decimal def)
        {
            return TryParse(value, def);
        }
    }
}
