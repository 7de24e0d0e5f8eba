namespace Opus.Planet.Importador.DominioOpusPlanet.Tipos
{
    /// <summary>
    /// Tablas
    /// </summary>
    public enum Tablas
    {
        /// <summary>
        /// Tabla0
        /// </summary>
        Tabla0,
        /// <summary>
        /// Tabla1
        /// </summary>
        Tabla1,
        /// <summary>
        /// Tabla3
        /// </summary>
        Tabla3,
        /// <summary>
        /// Tabla8
        /// </summary>
        Tabla8,
        /// <summary>
        /// Tabla9
        /// </summary>
        Tabla9,
        /// <summary>
        /// TablaA
        /// </summary>
        TablaA,
        /// <summary>
        /// TablaC
        /// </summary>
        TablaC,
        /// <summary>
        /// TablaD
        /// </summary>
        TablaD,
        /// <summary>
        /// TablaF
        /// </summary>
        TablaF,
        /// <summary>
        /// TablaH
        /// </summary>
        TablaH,
        /// <summary>
        /// TablaI
        /// </summary>
        TablaI,
        /// <summary>
        /// TablaJ
        /// </summary>
        TablaJ,
        /// <summary>
        /// TablaN
        /// </summary>
        TablaN,
        /// <summary>
        /// TablaO
        /// </summary>
        TablaO,
        /// <summary>
        /// TablaP
        /// </summary>
        TablaP,
        /// <summary>
        /// TablaZ
        /// </summary>
        TablaZ,
        /// <summary>
        /// Frentes
        /// </summary>
        Frentes,
        /// <summary>
        /// Proveedores
        /// </summary>
        Proveedores,
        /// <summary>
        /// Tiposins
        /// </summary>
        Tiposins,


    }
}
