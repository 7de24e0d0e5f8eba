using JalreRex.Windows;
using JalreRex.Commons.ModelSys;

namespace Opus.BusinessComponents
{
}
