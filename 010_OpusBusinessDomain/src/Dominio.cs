using System;

namespace Opus.BusinessDomain
{
    /// <summary>An object kept in the project database under its identifier.</summary>
    public interface IDomainObject
    {
        int Oid { get; set; }
    }

    /// <summary>Base of the entities whose changes are audited.</summary>
    [Serializable]
    public abstract class Aduable
    {
    }

    /// <summary>An entity that can have documents attached.</summary>
    public interface IDocumentosAdjuntos
    {
    }
}
