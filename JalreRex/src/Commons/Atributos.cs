using System;

namespace Jalrerex.Commons.Data.Atributos
{
    /// <summary>Marks whether a property is offered to the report designer.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class ReportableAttribute : Attribute
    {
        public ReportableAttribute(bool reportable)
        {
            Reportable = reportable;
        }

        public bool Reportable { get; }
    }

    /// <summary>Marks a property that a copy of the entity does not take over.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class IgnoreOnCloneAttribute : Attribute
    {
    }
}

namespace JalreRex.Commons.Services.Adu
{
    /// <summary>Names the table that holds the data of a mapped subclass.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class MapTableAttribute : Attribute
    {
        public MapTableAttribute(string table)
        {
            Table = table;
        }

        public string Table { get; }
    }
}
