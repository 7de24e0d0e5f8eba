using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;

namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The values an activity had, and the writing of its rebuilt distributions.</summary>
    public partial class Strategy_3_0_0_15
    {
        /// <summary>The periods a distribution is made of.</summary>
        private enum IQDateType
        {
            Day,
            Week,
            Fortnight,
            Month
        }

        /// <summary>The quantity and prices of an activity when it was first read, and whether they changed.</summary>
        private struct Valor
        {
            public bool Actualizado { get; set; }
            public decimal CantidadReportePresupuesto { get; set; }
            public decimal PrecioUnitario { get; set; }
            public decimal PrecioUnitarioReportePresupuesto { get; set; }
        }

        private static readonly Dictionary<IQDateType, string> Periodos = new Dictionary<IQDateType, string>
        {
            { IQDateType.Day, "Diario" },
            { IQDateType.Week, "Semanal" },
            { IQDateType.Fortnight, "Quincenal" },
            { IQDateType.Month, "Mensual" }
        };

        /// <summary>Writes the activity's edited distributions of every period (columns DiarioEditadoXML...).</summary>
        private void UpdateGlobal(int oid, IDictionary<IQDateType, IDictionary<DateTime, decimal>> distribuciones)
        {
            foreach (var distribucion in distribuciones)
                Escribir(oid, Periodos[distribucion.Key] + "EditadoXML", distribucion.Value);
        }

        /// <summary>Writes the activity's distribution of that period as its current one (column DiarioXML...).</summary>
        private void UpdateAyB(int oid, IDictionary<IQDateType, IDictionary<DateTime, decimal>> distribuciones, IQDateType periodo)
        {
            Escribir(oid, Periodos[periodo] + "XML", distribuciones[periodo]);
        }

        private void Escribir(int oid, string columna, IDictionary<DateTime, decimal> distribucion)
        {
            var xml = new StringWriter();
            using (var writer = System.Xml.XmlWriter.Create(xml))
                new DataContractSerializer(typeof(Dictionary<DateTime, decimal>)).WriteObject(writer, new Dictionary<DateTime, decimal>(distribucion));
            using (var cmd = UniqueConn.CreateCommand("UPDATE ModuloUno.ObraActividad SET " + columna + " = @xml WHERE Oid = @oid"))
            {
                cmd.Parameters.AddWithValue("xml", xml.ToString());
                cmd.Parameters.AddWithValue("oid", oid);
                cmd.ExecuteNonQuery();
            }
        }
    }
}
