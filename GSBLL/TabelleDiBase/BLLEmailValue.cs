/*
 * Fills the placeholder list from BLLEmailKey with values from a customer, an order and that
 * order's shop. The constructor creates its own order, customer and shop BLL instances, and each
 * value is read through one of them.
 */
using System;
using System.Collections.Generic;
using GSModel.EmailTemplate;
using GSModel.Ordini;
using GestionaleSempliceDataModels.Service;
using GSModel;
using GSModel.WPS;
using GSModel.Clienti;

namespace GSBLL.TabelleDiBase
{
    public class BLLEmailValue
    {
        private GSBLL.Ordini.BLLOrdini _ordine;
        private Clienti.BLLClienti _cliente;
        private WPS.BLLWPSshop _shop;

        public BLLEmailValue()
        {
            _ordine = new Ordini.BLLOrdini();
            _cliente = new Clienti.BLLClienti();
            _shop = new WPS.BLLWPSshop();
        }

        /// <summary>
        /// Relies on the fixed order of GetDefinedKey: index 0 {nome}, 1 {cognome}, 2 {rifordine},
        /// 3 {codspedizione}, 4 {nomenegozio}.
        /// </summary>
        public List<DTOEmailTemplateKeyValue> GetKeyValue(long idOrdine, long idcliente)
        {
            DTOCliente cliente = _cliente.Get(idcliente);
            DTOOrdine ordine = _ordine.Get(idOrdine);
            // The shop id comes from the order, so the order has to be loaded first.
            DTOWPSshop shop = _shop.Get(ordine.id_shop);

            List<DTOEmailTemplateKeyValue> ListaKey = new BLLEmailKey().GetDefinedKey();

            // A non-empty nome means a person, whose name and surname fill the first two keys.
            // Otherwise the company name fills the surname key and the name key stays blank.
            if (!cliente.nome.Equals(""))
            {
                ListaKey[0].Value = cliente.nome;
                ListaKey[1].Value = cliente.cognome;
            }
            else
            {
                ListaKey[0].Value = "";
                ListaKey[1].Value = cliente.ragioneSociale;
            }
            ListaKey[2].Value = ordine.RifeOrdine;
            ListaKey[3].Value = ordine.TrackSpedizione;
            ListaKey[4].Value = shop.name;

            return ListaKey;
        }
        
    }
}
