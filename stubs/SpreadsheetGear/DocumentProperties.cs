// Stands in for SpreadsheetGear's custom document properties of a workbook, handed on to the custom properties that
// NPOI keeps in an .xlsx file (an .xls workbook has none here).
using NPOI.OpenXmlFormats;
using NPOI.XSSF.UserModel;

namespace SpreadsheetGear
{
    public class ICustomDocumentProperties
    {
        readonly IWorkbook workbook;

        internal ICustomDocumentProperties(IWorkbook workbook) { this.workbook = workbook; }

        /// <summary>The property of that name, or null.</summary>
        public IDocumentProperty this[string name]
        {
            get
            {
                CT_CustomProperties properties = Properties();
                CT_Property property = properties?.GetProperty(name);
                return property == null ? null : new IDocumentProperty(properties, property);
            }
        }

        CT_CustomProperties Properties() =>
            (workbook.book as XSSFWorkbook)?.GetProperties().CustomProperties.GetUnderlyingProperties();
    }

    public class IDocumentProperty
    {
        readonly CT_CustomProperties properties;
        readonly CT_Property property;

        internal IDocumentProperty(CT_CustomProperties properties, CT_Property property)
        {
            this.properties = properties;
            this.property = property;
        }

        public string Name => property.name;
        public object Value => property.Item;

        public void Delete() => properties.GetPropertyList().Remove(property);
    }
}
