/*
 * Holds licence data: a software key byte array, licence and developer ids, per-field unsigned
 * values, and paired query and response byte tables for several modules and fields. Each public
 * property returns one of the protected uint fields without changing it. Every uint field starts
 * at 0, and only a derived class can assign the protected ones. The byte arrays stay null until
 * something assigns them.
 */
using System;


namespace RecalculoSalarioDiario


{
    public class RecalculoClass
    {
        #region private vars ___________________________________
        /// <summary>
        /// This is public and starts as null. SP_SOFTWARE_KEY_LEN is declared alongside it, but
        /// nothing here ties the array's length to that constant.
        /// </summary>
        public byte[] SOFTWARE_KEY;
        /// <summary>
        /// Protected, so only this class or a derived class can change the value. Outside code sees
        /// it only through LicenseId.
        /// </summary>
        protected uint LICENSEID = 0;
        protected uint DEVELOPERID = 0;
        protected uint SP_OPUSPLANET_SHELL = 0;
        protected uint SP_CONTROLPLANET_SHELL = 0;
        protected uint SP_EVALUADORPLANET_SHELL = 0;
        protected uint SP_OPUSEVALUADOR_SHELL = 0;
        protected uint SP_VERSION_INTEGER = 0;
        /// <summary>
        /// The fields with the _BOOLEAN suffix are stored as uint, so Activado and Registrado
        /// return a number rather than a bool.
        /// </summary>
        protected uint SP_ACTIVADO_BOOLEAN = 0;
        protected uint SP_NEX1_AES = 0;
        protected uint SP_MODULO6_SHELL = 0;
        protected uint SP_COMPRASPLANET_SHELL = 0;
        protected uint SP_REGISTRADO_BOOLEAN = 0;
        protected uint SP_FECHADEREGISTRO_INTEGER = 0;
        protected uint SP_FECHADEACTUALIZACION_INTEGER = 0;
        protected uint SP_CLAVE_INTEGER = 0;
        protected uint SP_MODULO5_SHELL = 0;
        protected uint SP_FECHAINI_INTEGER = 0;
        protected uint SP_FECHAACT_INTEGER = 0;
        protected uint SP_MINUTOS_INTEGER = 0;
        protected uint SP_FECHAFIN_INTEGER = 0;

        #endregion

        #region public constants ___________________________________
        //QR LENGTH CONSTANTS
        public const int SP_NUM_OF_QR = 130;
        /// <summary>
        /// These are const, so their values are compiled into any code that uses them, and changing
        /// one requires rebuilding that code too.
        /// </summary>
        public const int SP_LEN_OF_QR = 7;
        //SOFTWARE KEY CONSTANTS
        public const int SP_SOFTWARE_KEY_LEN = 280;
        #endregion

        #region public vars ___________________________________
        /// <summary>
        /// This is a rectangular two-dimensional array, and no dimensions are fixed here. It stays
        /// null until assigned, and the same applies to each QUERY and RESPONSE table below.
        /// </summary>
        public byte[,] QUERY_SP_OPUSPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_OPUSPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_CONTROLPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_CONTROLPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_OPUSEVALUADOR_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_OPUSEVALUADOR_SHELL_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_MODULO5_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_MODULO5_SHELL_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_COMPRASPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_COMPRASPLANET_SHELL_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_MODULO6_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_MODULO6_SHELL_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_FECHADECADUCIDAD_AES_SP_CHECK_DEMO;
        public byte[,] QUERY_SP_FECHADECADUCIDAD_AES_SP_CHECK_DEMO;
        public byte[,] RESPONSE_SP_FECHADECADUCIDAD_AES_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_FECHADECADUCIDAD_AES_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_NEX2_AES_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_NEX2_AES_SP_SIMPLE_QUERY;
        public byte[,] RESPONSE_SP_NEX1_AES_SP_SIMPLE_QUERY;
        public byte[,] QUERY_SP_NEX1_AES_SP_SIMPLE_QUERY;

        /// <summary>
        /// Read-only property: it has no setter, so outside code cannot replace the id through it.
        /// </summary>
        public uint DeveloperId { get { return DEVELOPERID; } }
        public uint LicenseId { get { return LICENSEID; } }

        public uint FechaDeRegistro { get { return SP_FECHADEREGISTRO_INTEGER; } }
        public uint FechaDeActualizacion { get { return SP_FECHADEACTUALIZACION_INTEGER; } }
        /// <summary>
        /// Returns SP_NEX1_AES. It has no link to the NEX1 or NEX2 query and response tables
        /// declared above.
        /// </summary>
        public uint Nex { get { return SP_NEX1_AES; } }
        public uint Activado { get { return SP_ACTIVADO_BOOLEAN; } }
        public uint Registrado { get { return SP_REGISTRADO_BOOLEAN; } }
        public uint Version { get { return SP_VERSION_INTEGER; } }
        public uint Clave { get { return SP_CLAVE_INTEGER; } }
        public uint FechaInicial { get { return SP_FECHAINI_INTEGER; } }
        public uint FechaActual { get { return SP_FECHAACT_INTEGER; } }
        public uint Minutos { get { return SP_MINUTOS_INTEGER; } }
        /// <summary>
        /// Like the other properties in this class, it reads its field at call time, so it reflects
        /// any change a derived class has made.
        /// </summary>
        public uint FechaFinal { get { return SP_FECHAFIN_INTEGER; } }

       #endregion
    }
}
