/*
 * One text item placed at integer X and Y coordinates.
 */
namespace GSModel.Stampe
{
    public class DTOStampaEtichetteItem
    {
        public int X { get; set; }
        public int Y { get; set; }

        public string Testo { get; set; }
    }
}
