/*
 * Maps an attribute group: its own int key, a separate WPS_id_attribute_group id and a group_type
 * text.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_attribute_group")]
    public class WPS_attribute_group
    {
        [Key]
        public int id_attribute_group { get; set; }
        public int WPS_id_attribute_group { get; set; }
        [StringLength(32)]
        public string group_type { get; set; }
    }
}
