/*
 * Entity that the DBCoreUtenti context exposes as the Bas_DataBase set, with a short key and three
 * required strings: alias and name of up to 100 characters, and a connection string of up to 250.
 */
namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;

    public partial class Bas_DataBase
    {
        [Key]
        public short IdDataBase { get; set; }

        [Required]
        [StringLength(100)]
        public string AliasDataBase { get; set; }

        [Required]
        [StringLength(100)]
        public string NomeDataBase { get; set; }

        [Required]
        [StringLength(250)]
        public string DbConnection { get; set; }
    }
}
