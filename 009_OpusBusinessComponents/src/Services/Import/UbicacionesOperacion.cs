using JalreRex.Windows;
using Opus.BusinessDomain;

namespace Opus.BusinessComponents.Services.Import
{
}
