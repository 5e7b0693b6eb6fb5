/*
 * Service for ProdottoOrdine on GSDataModel, inheriting every operation from BaseServiceGS.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvProdottoOrdine : BaseServiceGS<ProdottoOrdine>
    {
    }
}
