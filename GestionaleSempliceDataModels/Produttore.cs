/*
 * Maps the Produttore table: a manufacturer's id, a nullable WPS_id_manufacturer and a name of at
 * most 64 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Produttore")]
    public class Produttore
    {
        [Key]
        public int idProduttore { get; set; }
        public Nullable<int> WPS_id_manufacturer { get; set; }
        [StringLength(64)]
        public string name { get; set; }
    }
}
