/*
 * Supplies fixed settings to the inherited RecalculoClass fields: both identifiers set to zero,
 * eleven consecutive index values from 45 to 55, and newly allocated byte arrays.
 */
using System;
using System.Windows.Forms;

namespace RecalculoSalarioDiario
{
    public sealed class RecalculoClassM5 : RecalculoClass
    {
        /// <summary>
        /// The base constructor runs first, so these assignments replace any values it set.
        /// </summary>
        public RecalculoClassM5()
        {
            LICENSEID = 0;

            DEVELOPERID = 0;

            SP_VERSION_INTEGER = 45;

            SP_ACTIVADO_BOOLEAN = 46;

            SP_NEX1_AES = 47;

            SP_REGISTRADO_BOOLEAN = 48;

            SP_FECHADEREGISTRO_INTEGER = 49;

            SP_FECHADEACTUALIZACION_INTEGER = 50;

            SP_CLAVE_INTEGER = 51;

            SP_FECHAINI_INTEGER = 52;

            SP_FECHAACT_INTEGER = 53;

            SP_MINUTOS_INTEGER = 54;

            SP_FECHAFIN_INTEGER = 55;

            // Query and response tables below share one 130 by 7 shape.
            SOFTWARE_KEY = new Byte[270];

            QUERY_SP_NEX1_AES_SP_SIMPLE_QUERY = new Byte[130, 7];

            RESPONSE_SP_NEX1_AES_SP_SIMPLE_QUERY = new Byte[130, 7];
        }
    }
}
