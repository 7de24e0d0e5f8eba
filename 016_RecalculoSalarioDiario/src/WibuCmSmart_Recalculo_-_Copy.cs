/*
 * Declares product identifiers and plain data records for license and device information: a
 * numbered system list with display descriptions, two key lists, and nested structs for device
 * info, time limits and feature control.
 */
namespace RecalculoSalarioDiario
{
    using System;
    using System.ComponentModel;
    public enum Sistemas
    {
        [Description("Presupuesto programable")]
        OPUSPlanet = 1,
        [Description("Planeación y control integral")]
        ControlPlanet = 2,
        [Description("Evaluador de propuestas")]
        EvaluadorDePropuestasPlanet = 3,
        [Description("Compras")]
        ComprasPlanet = 4,
        [Description("Módulo 5")]
        Modulo5 = 5,
        [Description("Módulo 6")]
        Modulo6 = 6,
        [Description("Módulo 7")]
        Modulo7 = 7,
        [Description("Módulo 8")]
        Modulo8 = 8
    }
    /// <summary>
    /// Values are implicit from zero, so NECPlanet is 2 here but 1 in ClavesNEX; the two enums do
    /// not line up by number.
    /// </summary>
    public enum Claves // Claves y número de licencias existentes
    {
        NEOPlanet,
        NEMPlanet,
        NECPlanet,
        NEPPlanet,
        NEDPlanet,
        NEFPlanet
    }
    public enum ClavesNEX // Claves y número de licencias existentes
    {
        NEOPlanet,
        NECPlanet,
        NEPPlanet,
        NEAPlanet
    }
    public struct RECALCULO_DATE_TIME
    {
        public UInt32 year;
        public Byte month;
        public Byte dayOfMonth;
        public Byte hour;
        public Byte minute;
        public Byte second;
    }
    /// <summary>
    /// Nests RECALCULO_TIME_CONTROL, which in turn nests RECALCULO_DATE_TIME, so a default instance
    /// has every field zero down to the stop time.
    /// </summary>
    public struct RECALCULO_FEAT_CONTROL
    {
        public UInt32 writePassword;
        public UInt32 updateCounter;
        public RECALCULO_TIME_CONTROL timeControl;
    }
    public struct RECALCULO_INFO
    {
        public UInt32 formFactorType;
        public UInt32 productCode;
        public UInt32 hardlimit;
        public UInt32 capabilities;
        public UInt32 devID;
        public UInt32 devSN;
        public RECALCULO_DATE_TIME timeValue;
        public UInt32 memorySize;
        public UInt32 freeSize;
        public UInt32 drvVersion;

    }
    public struct RECALCULO_TIME_CONTROL
    {
        public UInt32 duration;
        public RECALCULO_DATE_TIME stopTime;
    }
}
