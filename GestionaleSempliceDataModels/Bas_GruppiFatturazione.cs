/*
 * Maps Bas_GruppiFatturazione: a group with an int key and a description of up to 100 characters.
 * Its product lines are held in Bas_GruppiFatturazioneProdotti.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_GruppiFatturazione")]
    public class Bas_GruppiFatturazione
    {
        /// <summary>
        /// Gives a new group an empty line collection rather than null.
        /// </summary>
        public Bas_GruppiFatturazione()
        {
            this.Bas_GruppiFatturazioneProdotti = new HashSet<Bas_GruppiFatturazioneProdotti>();
        }
    
        [Key]
        public int IdGruppoFat { get; set; }
        [StringLength(100)]
        public string DesGruppoFat { get; set; }
    
        public virtual ICollection<Bas_GruppiFatturazioneProdotti> Bas_GruppiFatturazioneProdotti { get; set; }
    }
}
