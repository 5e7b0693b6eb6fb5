/*
 * Maps the Ass_DDT_Fatture table. Each row pairs one IdDDT with one IdFattura, and that pair is
 * the whole key.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Ass_DDT_Fatture")]
    public class Ass_DDT_Fatture
    {
        /// <summary>
        /// This is key part 0. DatabaseGeneratedOption.None means both ids must be set before the
        /// row is saved.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public long IdDDT { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public long IdFattura { get; set; }
    
        public virtual Ordine Ordine { get; set; }
        public virtual Ordine Ordine1 { get; set; }
    }
}
