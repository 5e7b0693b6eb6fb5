/*
 * Maps a shop with a byte key; BaseService.Get converts its long argument to byte before Find, so
 * Get(3) looks up id_shop 3 and Get(300) throws an overflow while converting.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_shop")]
    public class WPS_shop
    {
        [Key]
        public byte id_shop { get; set; }
        [StringLength(100)]
        public string name { get; set; }
        public Nullable<byte> WPS_id_shop { get; set; }
    }
}
