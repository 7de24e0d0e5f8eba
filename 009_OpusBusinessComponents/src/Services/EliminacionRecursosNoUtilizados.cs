/*
 * Declares two enums with two members each, one public and one internal to this assembly.
 */
using JalreRex.Windows;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Services
{
    public enum TipoElementoAuditado { Utilizado, NoUtilizado }

    #region EliminarRecursosNoUtilizados
    internal enum TipoDePersonal { Central, Campo }

    #endregion
}
