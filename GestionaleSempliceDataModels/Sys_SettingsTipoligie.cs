/*
 * Maps one setting row keyed by the pair Tipologia and CodSetting, so each code can hold its own
 * value for each Tipologia.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Sys_SettingsTipoligie")]
    public class Sys_SettingsTipoligie
    {
        [Key]
        [StringLength(50)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public string Tipologia { get; set; }
        [Key]
        [StringLength(50)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public string CodSetting { get; set; }
        /// <summary>
        /// A value longer than 500 characters fails EF validation on SaveChanges.
        /// </summary>
        [StringLength(500)]
        public string ValueSetting { get; set; }
    }
}
