using System.Data.OleDb;

using JalreRex.Commons;
using JalreRex.Windows;
using Opus.BusinessDomain;
using System.Windows.Forms;
using JalreRex.Windows.Controls;

using JalreRex.Commons.ModelSys;
using System.Timers;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Modules;
using JalreRex.Commons.CustomExceptions;
using Opus.BusinessDomain.Administracion;
using Opus.BusinessDomain.Catalogos;
using Opus.BusinessDomain.Commons;
using Opus.BusinessDomain.Presupuesto;
using Jalrerex.Windows.ProjectSession;

namespace Opus.BusinessComponents
{
}
