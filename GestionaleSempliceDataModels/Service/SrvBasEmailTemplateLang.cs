/*
 * Service for Bas_EmailTemplateLang on GSDataModel; its whole behaviour is inherited from
 * BaseServiceGS.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvBasEmailTemplateLang : BaseServiceGS<Bas_EmailTemplateLang>
    {
    }
}
