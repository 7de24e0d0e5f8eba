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
}
