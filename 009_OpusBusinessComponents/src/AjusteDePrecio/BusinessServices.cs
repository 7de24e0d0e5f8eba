/*
 * Declares two enums for this namespace: TipoDeRenglon with two members, and TipoRecursoAjuste, a
 * flag set whose members are distinct powers of two, so several can be combined into one value
 * with bitwise OR.
 */
using System;
using System.Data.OleDb;
using JalreRex.Commons;
using JalreRex.Windows;
using System.Windows.Forms;
using Opus.BusinessDomain;
using Opus.BusinessComponents;
using JalreRex.Windows.Controls;
using JalreRex.Presentation.Views;
using Jalrerex.Container;
using Opus.BusinessDomain.Modules;
using Opus.BusinessDomain.Recursos;
using SpreadsheetGear;
using Opus.Windows;
using USP.Express.Pro.Controller;
using Jalrerex.Commons.Reporting;
using JalreRex.Commons.Services.Reporting.ReportModel;

namespace Opus.BusinessComponents.AjusteDePrecio
{
    #region AjusteMassivo Core methods

    public enum TipoDeRenglon
    {
        Tipo,
        MarcaAjuste
    }

    [Flags]
    public enum TipoRecursoAjuste
    {
        /// <summary>
        /// Because Ninguno is zero, HasFlag(Ninguno) is true for any value, so check it by
        /// equality.
        /// </summary>
        Ninguno = 0,
        Material = 1,
        ManoDeObra = 2,
        Equipo = 4,
        Herramienta = 8,
        Auxiliar = 16,
        Concepto = 32,
        Flete = 64,
        Subcontrato = 128,
        Todos = 255
    }
    #endregion
}
