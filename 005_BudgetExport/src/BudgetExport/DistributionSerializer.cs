using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace BudgetExport
{
    /// <summary>
    /// The text a schedule activity (Tabla3.Discan) keeps its daily quantities in: the quantity of each day in order,
    /// separated by "|", with a point as decimal separator.
    /// </summary>
    public class DistributionSerializer
    {
        public string Serialize(List<double> values)
        {
            return string.Join("|", values.Select(v => v.ToString("R", CultureInfo.InvariantCulture)));
        }

        public List<double> Deserialize(string text)
        {
            if (string.IsNullOrEmpty(text))
                return new List<double>();
            return text.Split('|').Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToList();
        }
    }
}
