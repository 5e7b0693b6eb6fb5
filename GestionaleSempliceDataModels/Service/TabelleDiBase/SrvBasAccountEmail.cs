/*
 * Service for Bas_AccountEmail in the TabelleDiBase namespace, working on GSDataModel with only
 * inherited operations.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service.TabelleDiBase
{
    public class SrvBasAccountEmail : BaseServiceGS<Bas_AccountEmail>
    {
    }
}
