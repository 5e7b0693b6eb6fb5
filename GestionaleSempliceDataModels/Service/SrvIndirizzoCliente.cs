/*
 * Service for IndirizzoCliente on GSDataModel; all its operations come from BaseServiceGS.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvIndirizzoCliente: BaseServiceGS<IndirizzoCliente>
    {
    }
}
