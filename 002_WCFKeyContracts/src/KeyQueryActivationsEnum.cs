/*
 * Four-value enum exchanged through WCF data contracts.
 */
namespace WCFKeyContracts
{
    using System.Runtime.Serialization;

    [DataContract(Name = "KeyQueryActivationsEnum")]
    public enum KeyQueryActivationsEnum
    {
        /// <summary>
        /// Members serialize by name, so renaming one breaks clients expecting the old value.
        /// </summary>
        [EnumMember]
        NotFoundKeyId,

        [EnumMember]
        DontHasActivations,

        [EnumMember]
        HasActivations,

        [EnumMember]
        KeyNetNotSupported,
    }
}
