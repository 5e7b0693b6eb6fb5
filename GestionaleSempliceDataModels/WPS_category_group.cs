/*
 * Maps the link between a category and a group: one row per pair of id_category and id_group, with
 * the matching WPS_ ids kept beside them.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_category_group")]
    public class WPS_category_group
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int id_category { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public int id_group { get; set; }
        public int WPS_id_category { get; set; }
        public int WPS_id_group { get; set; }
    }
}
