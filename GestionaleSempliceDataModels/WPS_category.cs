/*
 * Maps a category with id_parent, a default shop and a collection of the Prodotto rows related to
 * it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_category")]
    public class WPS_category
    {
        /// <summary>
        /// Starts Prodotto as an empty set, so a new category can take products before it is saved,
        /// with no null check.
        /// </summary>
        public WPS_category()
        {
            this.Prodotto = new HashSet<Prodotto>();
        }
    
        [Key]
        public int id_category { get; set; }
        public int WPS_id_category { get; set; }
        public int id_parent { get; set; }
        public byte id_shop_default { get; set; }
    
        public virtual ICollection<Prodotto> Prodotto { get; set; }
    }
}
