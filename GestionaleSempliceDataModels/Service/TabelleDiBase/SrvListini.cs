/*
 * Service for Bas_Listini on the GSDataModel context; every operation it offers comes from
 * BaseServiceGS.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service.TabelleDiBase
{
    public class SrvListini : BaseServiceGS<Bas_Listini>
    {
    }
}
