/*
 * Lets the DevExpress report designer offer the ERRecursosComposicion enum as a report parameter
 * type, shown as "Tipo de composición". Parameter values are written into the report layout as the
 * enum member's name. They are read back by parsing that name, but only when the stored type name
 * equals the enum's full name.
 */
using System;
using System.Collections.Generic;
using DevExpress.XtraReports.Extensions;
using Opus.Planet.AdministradorReportes.Reportes;
using Opus.Planet.AdministradorReportes.Services;
using JalreRex.Commons.Services.Reporting.Custom;

namespace Opus.Planet.AdministradorReportes
{
    [KnownExtensionToReportCfg("CustomExtensions")]
    public class CustomReportExtensions : ReportDesignExtension
    {
        public CustomReportExtensions()
        {
        }

        public override void AddParameterTypes(IDictionary<Type, string> dictionary)
        {
            dictionary.Add(typeof(ERRecursosComposicion), "Tipo de composición");
        }

        protected override bool CanSerialize(object data)
        {
            return data is ERRecursosComposicion;
        }

        protected override string SerializeData(object data, DevExpress.XtraReports.UI.XtraReport report)
        {
            return Enum.GetName(typeof(ERRecursosComposicion), data);
        }

        protected override bool CanDeserialize(string value, string typeName)
        {
            return typeof(ERRecursosComposicion).FullName == typeName;
        }

        protected override object DeserializeData(string value, string typeName, DevExpress.XtraReports.UI.XtraReport report)
        {
            // Enum.Parse throws if the stored text no longer names a member of
            // ERRecursosComposicion.
            return Enum.Parse(typeof(ERRecursosComposicion), value);
        }
    }
}
