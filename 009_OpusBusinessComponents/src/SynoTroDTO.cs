/*
 * Serializable ViewDataDTO adding two string properties, NombreMatriz and RutaMatriz, whose
 * setters are private to this class.
 */
using JalreRex.Windows.Views.DataTransfer;
using Opus.BusinessDomain;
using System;

namespace Opus.BusinessComponents
{
    [Serializable]
   public class SynoTroDTO : ViewDataDTO
    {
        public string NombreMatriz { get; private set; }
        public string RutaMatriz { get; private set; }
    }
}
