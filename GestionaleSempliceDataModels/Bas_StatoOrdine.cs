/*
 * Models an order status with a byte key, a required description and its orders.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace GestionaleSempliceDataModels {
    public class Bas_StatoOrdine {
        public Bas_StatoOrdine() {
            // Empty set keeps new instances from holding a null collection.
            this.Ordine = new HashSet<Ordine>();
        }

        [Key]
        public byte IdStatoOrdine { get; set; }

        [Required]
        [StringLength(100)]
        public string DesStatoOrdine { get; set; }

        public virtual ICollection<Ordine> Ordine { get; set; }
    }
}
