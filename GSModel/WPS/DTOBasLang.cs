/*
 * One language row: Int16 id, description, main-language flag, optional IdNumDoc and ISO code.
 */
using System;

namespace GSModel.WPS
{
    public class DTOBasLang
    {

        public Int16 Id_lang { get; set; }
        public string Des_Lang { get; set; }
        public bool Flg_Principale { get; set; }
        public Int16? IdNumDoc { get; set; }
        public string iso_code { get; set; }

    }
}
