/*
 * One template key with its value and description.
 */
namespace GSModel.EmailTemplate
{
    public class DTOEmailTemplateKeyValue
    {
        public string Key { get; set; }
        public string Value { get; set; }
        public string Description { get; set; }

        /// <summary>
        /// Key and Description are joined with no separator, and Value is left out.
        /// </summary>
        public override string ToString()
        {
            return Key + Description;
        }

    }
}
