/*
 * One country row: Int16 id, short code and name.
 */
namespace GSModel.Geo
{
    public class DTOBasNazioni
    {
        public short IdNazione { get; set; }
        public string SiglaNazione { get; set; }
        public string DesNazione { get; set; }
    }
}
