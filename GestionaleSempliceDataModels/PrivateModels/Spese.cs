/*
 * Plain record holding a description, a decimal Importo, an IdIva reference and a byte FlgAttivo
 * flag.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class Spese
    {
        public int IdSpese { get; set; }
        public string DesSpese { get; set; }
        public decimal Importo { get; set; }
        public int IdIva { get; set; }
        public byte FlgAttivo { get; set; }
    }
}
