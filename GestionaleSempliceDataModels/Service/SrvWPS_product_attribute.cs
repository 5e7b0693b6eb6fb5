/*
 * Service for WPS_product_attribute on GSDataModel; all its behaviour comes from BaseServiceGS.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvWPS_product_attribute : BaseServiceGS<WPS_product_attribute>
    {
    }
}
