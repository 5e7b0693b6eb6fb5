/*
 * Holds one order or document header: type, dates, totals, discounts, shipping, transport,
 * withholding, contributions and links to customer, addresses, price list, carrier and shop. Every
 * decimal amount is nullable, so null stands for a value not given, while the Byte flags, IdValuta
 * and id_shop are not nullable and default to 0.
 */
using System;

namespace GSModel.Ordini
{
    public class DTOOrdine
    {
        public long idOrdine { get; set; }
        /// <summary>
        /// tipologia is a byte while Enum.TipologiaDocumenti is int-backed, so holding one of its
        /// values here needs an explicit cast both ways.
        /// </summary>
        public byte tipologia { get; set; }
        public DateTime? dataOrdine { get; set; }
        public long? numero { get; set; }
        public decimal? imponibile { get; set; }        
        public decimal? imposta { get; set; }
        public decimal? totale { get; set; }
        public decimal? sconto { get; set; }

        public decimal? scontoprodotti { get; set; }

        public decimal? spedizione { get; set; }

        public bool? spedizionedocumentata { get; set; }

        public decimal? peso { get; set; }

        public int? colli { get; set; }

        public int? idCliente { get; set; }

        public int? idIndirizzoFatturazione { get; set; }

        public int? idIndirizzoSpedizione { get; set; }

        public short? idListino { get; set; }

        public Int32? idVettore { get; set; }

        public string note { get; set; }

        /// <summary>
        /// Has the same long type as idOrdine, and null leaves it empty.
        /// </summary>
        public long? idOrdineRelativo { get; set; }

        public Int16? IdNumDoc { get; set; }

        public string Protocollo { get; set; }

        public Int16? IdSpese { get; set; }

        public decimal? ImportoSpese { get; set; }

        public Int32? IdIvaSpese { get; set; }

        public string TrackSpedizione { get; set; }

        public decimal? ImportoDaSaldare { get; set; }

        public decimal? ImportoSaldato { get; set; }

        public Int16? IdPorto { get; set; }

        public Int16? IdCauTras { get; set; }

        public Int16? IdIncTras { get; set; }

        public Int16? IdApsBeni { get; set; }

        public Byte? IdSTFattura { get; set; }

        public DateTime? DataOraIniTrasp { get; set; }

        public decimal? pesoNetto { get; set; }

        public string Annotazioni { get; set; }

        public Int16? IdTipoDDT { get; set; }

        public Byte FlgVikRentCar { get; set; }

        public string ContributiDes { get; set; }

        public decimal? ContributiVal { get; set; }

        public decimal? ContributiImporto { get; set; }

        public DateTime? DatSendMail { get; set; }

        public string EmailCliente { get; set; }

        public Byte FlgRitAcconto { get; set; }

        public Byte? IdRitenuta { get; set; }

        public decimal? Dovuto { get; set; }

        public decimal? ImponibileRitenuta { get; set; }

        public decimal? TotaleRitenuta { get; set; }

        public string PrgContratto { get; set; }

        public Int32? IdIvaContributi { get; set; }

        public decimal? ContributiTotale { get; set; }

        /// <summary>
        /// IdValuta is a non-nullable Byte and is 0 when not set.
        /// </summary>
        public Byte IdValuta { get; set; }

        public string OtherFields { get; set; }

        public string DataExportPCH4 { get; set; }

        public Byte FlgDocEsenteIva { get; set; }

        public Int16? idLang { get; set; }

        /// <summary>
        /// A non-nullable byte, so an order that is not set carries shop 0; DTOWPSshop uses the
        /// same byte type for its id_shop.
        /// </summary>
        public byte id_shop { get; set; }

        public string RifeOrdine { get; set; }

        /// <summary>
        /// A nullable Int16 like the IdStOrdineImport key of DTOBasStatoOrdineImportLang.
        /// </summary>
        public Int16? IdStOrdineImport { get; set; }

        public Int32? WPS_IdOrdine { get; set; }
    }
    
}
