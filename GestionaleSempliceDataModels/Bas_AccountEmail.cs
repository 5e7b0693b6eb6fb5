/*
 * Maps the Bas_AccountEmail table. Each row is keyed by a short IdAccount and holds server, login,
 * email, a default Oggetto and Testo, and the Dat_Azioni rows that refer to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_AccountEmail")]
    public class Bas_AccountEmail
    {
        /// <summary>
        /// Starts Dat_Azioni as an empty HashSet, so a new account can take actions without a null
        /// check.
        /// </summary>
        public Bas_AccountEmail()
        {
            this.Dat_Azioni = new HashSet<Dat_Azioni>();
        }
    
        [Key]
        public short IdAccount { get; set; }
        [StringLength(100)]
        public string DesAccount { get; set; }
        [StringLength(100)]
        public string Server { get; set; }
        [StringLength(150)]
        public string Email { get; set; }
        [StringLength(100)]
        public string Utente { get; set; }
        [StringLength(100)]
        public string Pwd { get; set; }
        [StringLength(255)]
        public string Oggetto { get; set; }
        /// <summary>
        /// Testo has no StringLength, so its length is not capped here.
        /// </summary>
        public string Testo { get; set; }
        public bool FlgAbilitaInvio { get; set; }
        /// <summary>
        /// FlgAbilitaSSL and FlgRiceviCopia are nullable bytes, unlike the bool FlgAbilitaInvio, so
        /// readers must allow for a missing value.
        /// </summary>
        public Nullable<byte> FlgAbilitaSSL { get; set; }
        public Nullable<byte> FlgRiceviCopia { get; set; }
    
        public virtual ICollection<Dat_Azioni> Dat_Azioni { get; set; }
    }
}
