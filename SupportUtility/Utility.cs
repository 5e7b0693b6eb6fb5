namespace SupportUtility
{
    /// <summary>
    /// The members GSPrestaShop FrmAccount.TestMail.vb calls as SupportUtility.Utility.
    /// </summary>
    public static class Utility
    {
        public static string projectName = "GestionaleSemplice";

        public static string TryParse(object value, string def)
        {
            return Utilities.TryParse(value, def);
        }
    }
}
