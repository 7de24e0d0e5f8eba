using System;
using System.ComponentModel;
using System.Text.RegularExpressions;

namespace JalreRex.Commons.Localization
{
    public static class EnumHelper
    {
        /// <summary>
        /// Display name of an enum value: its [Description] when it has one, otherwise its name split into words
        /// ("ManoDeObra" gives "Mano de obra").
        /// </summary>
        public static string GetName(Enum value)
        {
            string name = value.ToString();
            var field = value.GetType().GetField(name);
            if (field != null)
            {
                var description = (DescriptionAttribute)Attribute.GetCustomAttribute(field, typeof(DescriptionAttribute));
                if (description != null)
                    return description.Description;
            }
            string words = Regex.Replace(name, "(?<=[a-záéíóú])(?=[A-Z])", " ");
            return words.Length > 1 ? words.Substring(0, 1) + words.Substring(1).ToLower() : words;
        }
    }
}
