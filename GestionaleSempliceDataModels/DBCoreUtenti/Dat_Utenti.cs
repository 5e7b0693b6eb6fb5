/*
 * Entity for the Dat_Utenti set: a short key, a required Utente and a required Password of up to
 * 50 characters each, and a byte FlgAttivo that defaults to zero.
 */
namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;

    public partial class Dat_Utenti
    {
        [Key]
        public short IdUtente { get; set; }

        [Required]
        [StringLength(50)]
        public string Utente { get; set; }

        [Required]
        [StringLength(50)]
        public string Password { get; set; }

        public byte FlgAttivo { get; set; }
    }
}
