/*
 * Service for Bas_TipoAzioni on GSDataModel; it adds no members, so all behaviour is inherited.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvBasTipoAzioni : BaseServiceGS<Bas_TipoAzioni>
    {
    }
}
