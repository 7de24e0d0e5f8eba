/*
 * Maps a module number from 1 to 8 to a fixed 32-bit value, with one table per licence field:
 * version, activated, registered, registration date, update date, key, initial date, current date,
 * minutes and final date. Each of the ten methods is a standalone switch over the same module
 * numbers and shares no state with the others, so they can be called in any order and from any
 * thread. A module number outside 1 to 8 falls through to the default case and yields 0.
 */
namespace RecalculoSalarioDiario
{
    /// <summary>
    /// Define los códigos para las claves de las licencias
    /// </summary>
    public static class ClavesLlaves
    {
        /// <summary>
        /// La clave de la versión
        /// </summary>
        public static uint GetPasswordVersion(uint moduloActivo)
        {
            // The match is exact on the unsigned module number, so 9 or 0 never reaches a
            // neighbouring entry. A negative int cannot be passed without an explicit cast, which
            // would wrap it to a large value and land in the default.
            switch (moduloActivo)
            {
                // Each case label is cast to uint to match the parameter type. Which value belongs
                // to which module is fixed by its case label, so moving a return value to another
                // case hands that value to a different module.
                case (uint)1: return 952832165u;
                case (uint)2: return 1916790809u;
                case (uint)3: return 153308874u;
                case (uint)4: return 2314084608u;
                case (uint)5: return 2267915072u;
                case (uint)6: return 2015589562u;
                case (uint)7: return 408773682u;
                case (uint)8: return 1989253844u;
                // An unknown module returns 0 rather than throwing an exception, so nothing in
                // this method signals a bad module number to the caller.
                default: return 0x0;

            }
         
        }

        /// <summary>
        /// La clave del campo Activado
        /// </summary>
        public static uint GetPasswordActivado(uint moduloActivo)
        {
            // Uses the same module numbering as GetPasswordVersion. For example, module 3 picks
            // the third case here and in every other method, which keeps the ten tables aligned by
            // module.
            switch (moduloActivo)
            {
                case (uint)1: return 686140512u;
                case (uint)2: return 1650657987u;
                case (uint)3: return 1935998755u;
                case (uint)4: return 2415977290u;
                case (uint)5: return 310663890u;
                case (uint)6: return 2844578356u;
                case (uint)7: return 1232937622u;
                case (uint)8: return 3463391491u;
                // Any module number outside 1 to 8 returns 0, as in every method of this class.
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo Registrado
        /// </summary>
        public static uint GetPasswordRegistrado(uint moduloActivo)
        {
            // The module number is the only input. The same argument always returns the same
            // value, because nothing in the class changes between calls.
            switch (moduloActivo)
            {
                case (uint)1: return 2045263194u;
                case (uint)2: return 2420976813u;
                case (uint)3: return 682394520u;
                case (uint)4: return 1843298706u;
                case (uint)5: return 2950906001u;
                case (uint)6: return 4197720841u;
                case (uint)7: return 2486186879u;
                case (uint)8: return 3728630248u;
                default: return 0x0;
            }

        }

        /// <summary>
        /// La clave del campo FechaDeRegistro
        /// </summary>
        public static uint GetPasswordFechaRegistro(uint moduloActivo)
        {
            // Follows the same one-to-eight pattern as the methods above, which keeps a given
            // module's entries in the same row across all the tables.
            switch (moduloActivo)
            {
                case (uint)1: return 1793281042u;
                case (uint)2: return 1089546769u;
                case (uint)3: return 4271782149u;
                case (uint)4: return 2130188800u;
                case (uint)5: return 2412917559u;
                case (uint)6: return 3928219960u;
                case (uint)7: return 3470877720u;
                case (uint)8: return 3499943424u;
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo FechaDeActualizacion
        /// </summary>
        public static uint GetPasswordFechaActualizacion(uint moduloActivo)
        {
            // An entry for a ninth module needs a case 9 added here and in each of the other nine
            // methods. Without it, module 9 gets 0 from every table.
            switch (moduloActivo)
            {
                case (uint)1:   return 2892964666u;
                case (uint)2:   return 163582674u;
                case (uint)3:   return 1073906863u;
                case (uint)4:   return 1739203387u;
                case (uint)5:   return 2312167714u;
                case (uint)6:   return 166465521u;
                case (uint)7:   return 2407173356u;
                case (uint)8:   return 688950804u;
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo Clave
        /// </summary>
        public static uint GetPasswordClave(uint moduloActivo)
        {
            // The values are unsigned 32-bit literals marked with u, so entries above
            // int.MaxValue, such as the one for module 2, compile without overflow.
            switch (moduloActivo)
            {
                case (uint)1:   return 154749677u;
                case (uint)2:   return 3275895818u;
                case (uint)3:   return 2285506780u;
                case (uint)4:   return 1089288687u;
                case (uint)5:   return 1223664179u;
                case (uint)6:   return 3557766290u;
                case (uint)7:   return 1673510733u;
                case (uint)8:   return 3829774482u;
                default: return 0x0;

            }

        }

        /// <summary>
        /// La clave del campo FechaInicial
        /// </summary>
        public static uint GetPasswordFechaInicial(uint moduloActivo)
        {
            // Like the other tables, this one is a switch statement rather than an array, so the
            // module number needs no offset. Module 1 maps directly to case 1, with no index 0 to
            // skip.
            switch (moduloActivo)
            {
                case (uint)1:   return 1994273818u;
                case (uint)2:   return 875977438u;
                case (uint)3:   return 2742026546u;
                case (uint)4:   return 3554975749u;
                case (uint)5:   return 2121221203u;
                case (uint)6:   return 317097445u;
                case (uint)7:   return 3574786114u;
                case (uint)8:   return 2717844896u;
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo FechaActual
        /// </summary>
        public static uint GetPasswordFechaActual(uint moduloActivo)
        {
            // There is no range check before the switch. Validation of the module number happens
            // entirely through the default case.
            switch (moduloActivo)
            {
                case (uint)1:   return 1705911242u;
                case (uint)2:   return 4143137592u;
                case (uint)3:   return 3320859311u;
                case (uint)4:   return 1352663851u;
                case (uint)5:   return 3020825231u;
                case (uint)6:   return 2194924618u;
                case (uint)7:   return 2351615602u;
                case (uint)8:   return 3117837894u;
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo Minutos
        /// </summary>
        public static uint GetPasswordMinutos(uint moduloActivo)
        {
            // Same contract as the other methods: it is side-effect free, and its result depends
            // only on the module number.
            switch (moduloActivo)
            {
                case (uint)1:   return 106105378u;
                case (uint)2:   return 151051828u;
                case (uint)3:   return 3837110991u;
                case (uint)4:   return 2883869906u;
                case (uint)5:   return 4012588613u;
                case (uint)6:   return 1390303113u;
                case (uint)7:   return 1535031474u;
                case (uint)8:   return 4197319420u;
                default: return 0x0;
            }
        }

        /// <summary>
        /// La clave del campo FechaFinal
        /// </summary>
        public static uint GetPasswordFechaFinal(uint moduloActivo)
        {
            // This is the last of the ten tables, and it uses the same eight-module range and the
            // same default as the others.
            switch (moduloActivo)
            {
                case (uint)1:   return 2923822643u;
                case (uint)2:   return 144892469u;
                case (uint)3:   return 4104457265u;
                case (uint)4:   return 2425243637u;
                case (uint)5:   return 3831399333u;
                case (uint)6:   return 3342738340u;
                case (uint)7:   return 630943392u;
                case (uint)8:   return 1309166973u;
                default: return 0x0;
            }
        }
    }
}
