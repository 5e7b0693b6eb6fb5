/*
 * Pairs a Byte payment-type id with its description.
 */
using System;

namespace GSModel.Ordini
{
    public class DTOTipoPagamento
    {
        public Byte idTipoPagamento { get; set; }
        public string descrizione { get; set; }
    }
}
