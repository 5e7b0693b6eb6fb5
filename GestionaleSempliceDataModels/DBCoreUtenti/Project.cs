/*
 * Entity mapped to the table named project, whose only column, Versione, is a byte key.
 */
namespace GestionaleSempliceDataModels.DBCoreUtenti
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;

    [Table("project")]
    public partial class project
    {
        [Key]
        public byte Versione { get; set; }
    }
}
