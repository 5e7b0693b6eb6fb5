namespace GSModel.WPS
{
    /// <summary>
    /// Base for web call payloads; derived requests inherit both string fields.
    /// </summary>
    public class WebBaseCall
    {
        public string hjdbc { get; set; }
        /// <summary>
        /// Id Lista digitare a mano per test
        /// </summary>
        public string gspidlista { get; set; }
    }
}
