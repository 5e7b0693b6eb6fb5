/*
 * Holds one database entry: an Int16 id, its connection text, name and alias.
 */
using System;

namespace GSModel.DBCoreUtenti.Database
{
    public class DTOBas_DataBase
    {
        public Int16 IdDataBase { get; set; }
        public string DbConnection { get; set; }
        public string NomeDataBase { get; set; }
        public string AliasDataBase { get; set; }
    }
}   
