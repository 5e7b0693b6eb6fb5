/*
 * One shop: byte id, name and an optional WPS_id_shop.
 */
namespace GSModel.WPS
{
    public class DTOWPSshop
    {

        public byte id_shop { get; set; }
        public string name { get; set; }
        public byte? WPS_id_shop { get; set; }

    }
}
