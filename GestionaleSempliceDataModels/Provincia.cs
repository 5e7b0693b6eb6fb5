/*
 * Maps the Provincia table, a province and the towns that belong to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Provincia")]
    public class Provincia
    {
        public Provincia()
        {
            // A new province starts with an empty town set, so towns can be added without a null
            // check.
            this.Comune = new HashSet<Comune>();
        }
    
        [Key]
        public int IDProvincia { get; set; }
        [StringLength(100)]
        public string Nome { get; set; }
        /// <summary>
        /// RepoComuni selects towns by this Sigla, and address texts append it in brackets only
        /// when it is not empty.
        /// </summary>
        [StringLength(2)]
        public string Sigla { get; set; }
    
        public virtual ICollection<Comune> Comune { get; set; }
    }
}
