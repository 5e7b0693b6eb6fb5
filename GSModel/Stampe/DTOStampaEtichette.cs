/*
 * A label print job, holding the list of positioned text items.
 */
using System.Collections.Generic;

namespace GSModel.Stampe
{
    public class DTOStampaEtichette
    {
        public List<DTOStampaEtichetteItem> Items { get; set; }

    }
}
