/*
 * Maps an attribute row that holds the id_attribute_group of its group, its own WPS_id_attribute
 * and a color text of up to 32 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_attribute")]
    public class WPS_attribute
    {
        [Key]
        public int id_attribute { get; set; }
        public int id_attribute_group { get; set; }
        public int WPS_id_attribute { get; set; }
        [StringLength(32)]
        public string color { get; set; }
    }
}
