/*
 * Provides lookups over active customers on top of the inherited service: a labelled list for
 * selection and a search from customer code to id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using ServiceManager;
using SupportUtility;
using GSModel.Clienti;
using GestionaleSempliceDataModels.Service.DBCoreUtenti;
using GestionaleSempliceDataModels.DBCoreUtenti;

namespace GSBLL.Clienti
{
    public class BLLClienti : BaseManager<DTOCliente, Cliente, SrvClienti>
    {

        public List<Tuple<int, string>> getListaClienti
        {
            get
            {
                var lista = new List<Tuple<int, string>>();
                // The (0, "") entry goes in first, so a selector starts with an empty choice. The
                // sort applies only to the added range, so this entry stays at index 0.
                lista.Add(new Tuple<int, string>(0, ""));
                // Each label joins ragioneSociale, cognome, nome and CodCliente. For example, "R",
                // "C", "N" and code "K1" give "R C N - K1".
                lista.AddRange(_service.FindAll(c => c.attivo == true).Select(S => new Tuple<int, string>(S.idCliente, S.ragioneSociale + " " + S.cognome + " " + S.nome + " - " + S.CodCliente)).OrderBy(o => o.Item2).ToList());
                return lista;
            }
        }

        public int getIdClientefromCodiceCliente(string codcliente)
        {
            var cliente = _service.FindAll(c => c.attivo == true && c.CodCliente==codcliente).FirstOrDefault();
            if (cliente != null) return cliente.idCliente;

            // Returns 0 when no active customer has the code. If several do, the first one
            // FirstOrDefault yields wins.
            return 0;
        }

    }
}
