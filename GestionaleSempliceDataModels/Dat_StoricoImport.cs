/*
 * Maps Dat_StoricoImport: a row with NumeroOrdine and StatoOrdine as text, plus required
 * DataImport and DataOrdine values.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_StoricoImport")]
    public class Dat_StoricoImport
    {
        /// <summary>
        /// The key is an int IdStorico.
        /// </summary>
        [Key]
        public int IdStorico { get; set; }
        [StringLength(50)]
        public string NumeroOrdine { get; set; }
        [StringLength(100)]
        public string StatoOrdine { get; set; }
        public System.DateTime DataImport { get; set; }
        public System.DateTime DataOrdine { get; set; }
    }
}
