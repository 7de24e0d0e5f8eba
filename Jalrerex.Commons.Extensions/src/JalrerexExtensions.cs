using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using System.Xml;

namespace Jalrerex.Commons.Extensions
{
    /// <summary>Rounding, text and distribution helpers.</summary>
    public static class JalrerexExtensions
    {
        /// <summary>The amount rounded to that many decimals (halves away from zero).</summary>
        public static decimal Redondear(this decimal value, int decimales)
        {
            return Math.Round(value, decimales, MidpointRounding.AwayFromZero);
        }

        /// <summary>The value as text in that format; an empty text for null.</summary>
        public static string ToStringOrEmpty(this object value, string format)
        {
            if (value == null || value is DBNull)
                return string.Empty;
            var formattable = value as IFormattable;
            return formattable != null ? formattable.ToString(format, null) : value.ToString();
        }

        /// <summary>
        /// A distribution (the value of each date) from its XML, the data-contract form of a dictionary of dates and
        /// amounts; an empty text is an empty distribution.
        /// </summary>
        public static IDictionary<DateTime, decimal> ConvertirADistribucion(this string xml)
        {
            if (string.IsNullOrWhiteSpace(xml))
                return new Dictionary<DateTime, decimal>();
            var serializer = new DataContractSerializer(typeof(Dictionary<DateTime, decimal>));
            using (var reader = XmlReader.Create(new StringReader(xml)))
                return (Dictionary<DateTime, decimal>)serializer.ReadObject(reader);
        }
    }
}
