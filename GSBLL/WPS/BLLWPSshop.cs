/*
 * Gives shop records the inherited BaseManager operations and adds nothing else.
 */
using ServiceManager;
using GestionaleSempliceDataModels;
using GSModel.WPS;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.WPS
{
    public class BLLWPSshop : BaseManager<DTOWPSshop, WPS_shop, SrvWPSshop>
    {
    }
}
