using JalreRex.Windows;
using Opus.BusinessDomain;
using System.Windows.Forms;
using Jalrerex.Container;
using Opus.BusinessComponents.Services;
using Opus.BusinessComponents.Services.Precios;
using Opus.BusinessComponents.Services.ProgramaDeObra;

namespace Opus.BusinessComponents
{
}
