/*
 * Maps Dat_LayoutStampa: one element of a Bas_LayoutStampa, chosen by IdLayout. It stores a module
 * id, an optional ColumnItem, a label, position, size, fonts, alignment and borders, plus a
 * ColonnaDBProdotti name, a TipoEtichetta, an optional GrigliaTabella byte and a CustomOption
 * string of up to 500 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_LayoutStampa")]
    public class Dat_LayoutStampa
    {
        [Key]
        public int IdDatLayout { get; set; }
        public int IdLayout { get; set; }
        public int idModulo { get; set; }
        /// <summary>
        /// ColumnItem is nullable, so an element may have no column.
        /// </summary>
        public Nullable<int> ColumnItem { get; set; }
        [StringLength(100)]
        public string Etichetta { get; set; }
        /// <summary>
        /// PosX, PosY, Width and Height are strings of up to 10 characters, not numbers. Code that
        /// uses them must parse them and handle empty or non-numeric text.
        /// </summary>
        [StringLength(10)]
        public string PosX { get; set; }
        [StringLength(10)]
        public string PosY { get; set; }
        [StringLength(10)]
        public string Width { get; set; }
        [StringLength(10)]
        public string Height { get; set; }
        /// <summary>
        /// The Label* and Element* columns are two separate sets of font settings, all stored as
        /// text. Names and styles hold up to 50 characters and sizes up to 10.
        /// </summary>
        [StringLength(50)]
        public string LabelFontName { get; set; }
        [StringLength(10)]
        public string LabelFontSize { get; set; }
        [StringLength(50)]
        public string LabelFontStyle { get; set; }
        [StringLength(20)]
        public string TextAlign { get; set; }
        [StringLength(50)]
        public string ElementFontName { get; set; }
        [StringLength(10)]
        public string ElementFontSize { get; set; }
        [StringLength(50)]
        public string ElementFontStyle { get; set; }
        [StringLength(20)]
        public string ElementTextAlign { get; set; }
        [StringLength(50)]
        public string Borders { get; set; }
        [StringLength(100)]
        public string ColonnaDBProdotti { get; set; }
        [StringLength(50)]
        public string TipoEtichetta { get; set; }
        /// <summary>
        /// GrigliaTabella is a nullable byte.
        /// </summary>
        public Nullable<byte> GrigliaTabella { get; set; }
        [StringLength(500)]
        public string CustomOption { get; set; }
    
        public virtual Bas_LayoutStampa Bas_LayoutStampa { get; set; }
    }
}
