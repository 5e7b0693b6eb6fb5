/*
 * Maps Dat_Azioni: one row with a type, subject and text, a Cellulare and Email target, several
 * dates, and an optional email account. It also carries optional customer, supplier and order ids
 * and holds its attachments in Dat_AllegatiAzione.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_Azioni")]
    public class Dat_Azioni
    {
        /// <summary>
        /// Starts the attachment collection empty, so files can be added to a new action without a
        /// null check.
        /// </summary>
        public Dat_Azioni()
        {
            this.Dat_AllegatiAzione = new HashSet<Dat_AllegatiAzione>();
        }
    
        [Key]
        public int IdAzione { get; set; }
        [StringLength(100)]
        public string NomeAzione { get; set; }
        public byte IdTipoAzione { get; set; }
        /// <summary>
        /// TestoAzione has no length cap, while OggettoAzione is capped at 255 characters.
        /// </summary>
        public string TestoAzione { get; set; }
        [StringLength(255)]
        public string OggettoAzione { get; set; }
        /// <summary>
        /// DataAzione and DataIns are required values. DataEvasione and DataPreCarico are nullable
        /// and may stay unset.
        /// </summary>
        public System.DateTime DataAzione { get; set; }
        [StringLength(50)]
        public string Cellulare { get; set; }
        [StringLength(150)]
        public string Email { get; set; }
        public Nullable<System.DateTime> DataEvasione { get; set; }
        public Nullable<System.DateTime> DataPreCarico { get; set; }
        /// <summary>
        /// IdAccountEmail is nullable, so an action may have no Bas_AccountEmail.
        /// </summary>
        public Nullable<short> IdAccountEmail { get; set; }
        [StringLength(1000)]
        public string DesEsitoAzione { get; set; }
        public System.DateTime DataIns { get; set; }
        /// <summary>
        /// IdCliente, IdFornitore and IdOrdine are plain nullable ids with no navigation declared
        /// for them.
        /// </summary>
        public Nullable<int> IdCliente { get; set; }
        public Nullable<int> IdFornitore { get; set; }
        public Nullable<long> IdOrdine { get; set; }
    
        public virtual Bas_AccountEmail Bas_AccountEmail { get; set; }
        public virtual Bas_TipoAzioni Bas_TipoAzioni { get; set; }
        public virtual ICollection<Dat_AllegatiAzione> Dat_AllegatiAzione { get; set; }
    }
}
