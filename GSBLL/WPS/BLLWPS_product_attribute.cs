/*
 * Gives product attribute records the inherited BaseManager operations and adds nothing of its
 * own.
 */
using ServiceManager;
using GestionaleSempliceDataModels;
using GSModel.WPS;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.WPS
{
    public class BLLWPS_product_attribute : BaseManager<DTOWPS_product_attribute, WPS_product_attribute, SrvWPS_product_attribute>
    {
    }
}
