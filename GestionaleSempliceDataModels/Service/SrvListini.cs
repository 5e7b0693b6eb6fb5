/*
 * Specializes BaseServiceGS for Bas_Listini, adding no members of its own.
 */
using GestionaleSempliceDataModels;

namespace GestionaleSempliceDataModels.Service {
    public class SrvListini : BaseServiceGS<Bas_Listini> {
        public SrvListini() : base() { }
    }
}
