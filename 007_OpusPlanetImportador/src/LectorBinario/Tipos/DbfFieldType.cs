namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// The type of a table field, from the type letter of its descriptor.
    /// </summary>
    public enum DbfFieldType
    {
        /// <summary>C: text.</summary>
        Character,
        /// <summary>N: number written in ASCII.</summary>
        Number,
        /// <summary>F: floating number written in ASCII.</summary>
        Float,
        /// <summary>D: date written as YYYYMMDD.</summary>
        Date,
        /// <summary>L: logical.</summary>
        Logical,
        /// <summary>M: reference to a block of the memo file.</summary>
        Memo,
        /// <summary>Any other letter.</summary>
        Desconocido
    }
}
