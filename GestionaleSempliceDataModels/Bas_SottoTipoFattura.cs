/*
 * Maps Bas_SottoTipoFattura: a byte key and a description of up to 100 characters. It also holds
 * the Bas_LayoutStampa rows that use it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_SottoTipoFattura")]
    public class Bas_SottoTipoFattura
    {
        /// <summary>
        /// Starts Bas_LayoutStampa empty rather than null.
        /// </summary>
        public Bas_SottoTipoFattura()
        {
            this.Bas_LayoutStampa = new HashSet<Bas_LayoutStampa>();
        }
    
        [Key]
        public byte IdSTFattura { get; set; }
        [StringLength(100)]
        public string DesSTFattura { get; set; }
    
        public virtual ICollection<Bas_LayoutStampa> Bas_LayoutStampa { get; set; }
    }
}
