/*
 * Service for the TipoPagamento entity on GSDataModel, relying only on BaseServiceGS operations.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvBasTipoPagamento : BaseServiceGS<TipoPagamento>
    {


    }
}
