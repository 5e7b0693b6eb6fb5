/*
 * Maps the price of one product in one Listino, keyed by the pair idProdotto and idListino.
 */
namespace GestionaleSempliceDataModels
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("ProdottoListino")]
    public class ProdottoListino
    {
        /// <summary>
        /// Neither key part is generated, so both ids must be set; product 12 in list 3 keys as
        /// (12, 3), in the order Column Order gives.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public long idProdotto { get; set; }
    
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public int idListino { get; set; }
    
        [Column(TypeName = "numeric")]
        public decimal? prezzo { get; set; }
    
        public virtual Listino Listino { get; set; }
        public virtual Prodotto Prodotto { get; set; }
    }
}
