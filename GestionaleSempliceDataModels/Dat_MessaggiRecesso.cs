/*
 * Maps Dat_MessaggiRecesso: a message with text, DataMessaggio, an email of up to 150 characters
 * and a short DirezioneMess. It is tied to one Ordine through the required long IdOrdine.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_MessaggiRecesso")]
    public class Dat_MessaggiRecesso
    {
        [Key]
        public int IdMessaggio { get; set; }
        public long IdOrdine { get; set; }
        public string TestoMessaggio { get; set; }
        public System.DateTime DataMessaggio { get; set; }
        [StringLength(150)]
        public string Email { get; set; }
        public short DirezioneMess { get; set; }
    
        public virtual Ordine Ordine { get; set; }
    }
}
