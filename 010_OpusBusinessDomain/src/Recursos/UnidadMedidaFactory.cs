/*
 * Static catalogue that maps unit names, taken from the resource strings, to their
 * TipoUnidadMedida. It keeps one table of ordinary units, one of percentage units and a merged
 * table built from both, all searched ignoring case under the invariant culture. UnidadMedida
 * calls BuscaTipoUnidadMedida whenever its name changes, and the Crear methods build units by
 * name, so every unit made here takes its Tipo from the merged table. Lists of predefined units
 * are built on first request and then cached for the life of the process.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Opus.BusinessDomain.Recursos
{
    public static class UnidadMedidaFactory
    {
        // Dictionary <NombreUnidadMedida,TipoUnidadMedida>
        private static Dictionary<string, TipoUnidadMedida> dicDeUnidades =
            new Dictionary<string, TipoUnidadMedida>(StringComparer.InvariantCultureIgnoreCase)
            {
                {Properties.Resources.Jornada, TipoUnidadMedida.Tiempo},
                {Properties.Resources.Hora, TipoUnidadMedida.Tiempo},
                {Properties.Resources.Minuto, TipoUnidadMedida.Tiempo},
                {Properties.Resources.HoraHombre, TipoUnidadMedida.Tiempo},
                {Properties.Resources.HoraHombre_hh, TipoUnidadMedida.Tiempo},
                {Properties.Resources.Dia, TipoUnidadMedida.Tiempo},
                {Properties.Resources.Acre, TipoUnidadMedida.Superficie},
                {Properties.Resources.Barril, TipoUnidadMedida.Otro},
                {Properties.Resources.Bobina, TipoUnidadMedida.Otro},
                {Properties.Resources.Bote, TipoUnidadMedida.Otro},
                {Properties.Resources.Caja, TipoUnidadMedida.Otro},
                {Properties.Resources.Calle, TipoUnidadMedida.Otro},
                {Properties.Resources.Camion, TipoUnidadMedida.Otro},
                {Properties.Resources.Carretilla, TipoUnidadMedida.Otro},
                {Properties.Resources.Centimetro, TipoUnidadMedida.Longitud},
                {Properties.Resources.CentimetroCubico, TipoUnidadMedida.Volumen},
                {Properties.Resources.Decilitro, TipoUnidadMedida.Volumen},
                {Properties.Resources.Pie, TipoUnidadMedida.Longitud},
                { Properties.Resources.PieCuadrado, TipoUnidadMedida.Superficie},
                { Properties.Resources.PieCubico, TipoUnidadMedida.Volumen },
                {Properties.Resources.Gramo, TipoUnidadMedida.Peso },
                {Properties.Resources.Galon, TipoUnidadMedida.Volumen},
                {Properties.Resources.Hectarea, TipoUnidadMedida.Superficie},
                {Properties.Resources.CaballoDePotencia, TipoUnidadMedida.Potencia},
                {Properties.Resources.Pulgada, TipoUnidadMedida.Longitud},
                {Properties.Resources.Kilogramo, TipoUnidadMedida.Peso},
                {Properties.Resources.KilogramoSobreCentimetroCuadrado, TipoUnidadMedida.Peso},
                {Properties.Resources.KilogramoSobreMetroCuadrado, TipoUnidadMedida.Peso},
                {Properties.Resources.Kilometro, TipoUnidadMedida.Longitud},
                {Properties.Resources.Kilowatt, TipoUnidadMedida.Potencia},
                {Properties.Resources.Libra, TipoUnidadMedida.Peso},
                {Properties.Resources.Lote, TipoUnidadMedida.Otro},
                {Properties.Resources.Litro, TipoUnidadMedida.Volumen},
                {Properties.Resources.metro, TipoUnidadMedida.Longitud},
                {Properties.Resources.MetroCuadrado, TipoUnidadMedida.Superficie},
                {Properties.Resources.MetroCubico, TipoUnidadMedida.Volumen},
                {Properties.Resources.MetroCubicoSobreKilogramo, TipoUnidadMedida.Volumen},
                {Properties.Resources.Miligramo, TipoUnidadMedida.Peso},
                {Properties.Resources.Milla, TipoUnidadMedida.Longitud},
                {Properties.Resources.Mililitro, TipoUnidadMedida.Volumen},
                {Properties.Resources.Milimetro, TipoUnidadMedida.Longitud},
                {Properties.Resources.Manzana, TipoUnidadMedida.Otro},
                {Properties.Resources.Onza, TipoUnidadMedida.Peso},
                {Properties.Resources.PieTablon, TipoUnidadMedida.Otro},
                {Properties.Resources.Pieza, TipoUnidadMedida.Otro},
                {Properties.Resources.Qm, TipoUnidadMedida.Peso},
                {Properties.Resources.Rollo, TipoUnidadMedida.Otro},
                {Properties.Resources.Saco, TipoUnidadMedida.Otro},
                {Properties.Resources.Tonelada, TipoUnidadMedida.Peso},
                {Properties.Resources.Tambo, TipoUnidadMedida.Otro},
                {Properties.Resources.Watt, TipoUnidadMedida.Potencia},
                {Properties.Resources.Yarda, TipoUnidadMedida.Longitud},
                {Properties.Resources.YardaCuadrada, TipoUnidadMedida.Superficie},
                {Properties.Resources.Hora_hora, TipoUnidadMedida.Tiempo},
                {Properties.Resources.Hueco, TipoUnidadMedida.Volumen },
                { Properties.Resources.Servicio, TipoUnidadMedida.Otro},
                {Properties.Resources.Pipa, TipoUnidadMedida.Otro },
                {Properties.Resources.Salida, TipoUnidadMedida.Otro },
                {Properties.Resources.Tira, TipoUnidadMedida.Otro },
                {Properties.Resources.Torton, TipoUnidadMedida.Otro },
                { Properties.Resources.Cartucho, TipoUnidadMedida.Otro },
                {Properties.Resources.Viaje, TipoUnidadMedida.Otro },
                {Properties.Resources.Servicio_servicio, TipoUnidadMedida.Otro},
                {Properties.Resources.Saco_sac, TipoUnidadMedida.Otro},
                {Properties.Resources.KilowattSobreHora, TipoUnidadMedida.Potencia},
                {Properties.Resources.Cubeta, TipoUnidadMedida.Otro },
                {Properties.Resources.Bulto, TipoUnidadMedida.Otro },
                {Properties.Resources.Carga, TipoUnidadMedida.Otro},
                {Properties.Resources.Carretilla_carrt, TipoUnidadMedida.Otro},
                {Properties.Resources.Lote_lte, TipoUnidadMedida.Otro},
                {Properties.Resources.RentaSobreMes, TipoUnidadMedida.Otro},
                {Properties.Resources.Kit, TipoUnidadMedida.Otro},
                {Properties.Resources.Bolsa, TipoUnidadMedida.Otro},
                {Properties.Resources.Tambo_tmb, TipoUnidadMedida.Otro},
                {Properties.Resources.Milla_mill, TipoUnidadMedida.Longitud},
                {Properties.Resources.Caja_caj, TipoUnidadMedida.Otro},
                {Properties.Resources.Tramo, TipoUnidadMedida.Otro},
                {Properties.Resources.Trailer, TipoUnidadMedida.Otro},
                {Properties.Resources.Paquete, TipoUnidadMedida.Otro},
                {Properties.Resources.Tubo, TipoUnidadMedida.Otro},
                {Properties.Resources.Cuota, TipoUnidadMedida.Otro},
                {Properties.Resources.Hora_h, TipoUnidadMedida.Tiempo}
            };

        // Dictionary <NombreUnidadPorcentaje,TipoUnidadMedida>
        private static Dictionary<string, TipoUnidadMedida> dicDeUnidadesPorcentajes =
            new Dictionary<string, TipoUnidadMedida>(StringComparer.InvariantCultureIgnoreCase)
            {
                {Properties.Resources.PorcentajeDeEquipo, TipoUnidadMedida.PorcentajeDeEquipo},
                {Properties.Resources.PorcentajeDeHerramienta, TipoUnidadMedida.PorcentajeDeHerramienta},
                {Properties.Resources.PorcentajeDeManoDeObra, TipoUnidadMedida.PorcentajeDeManoDeObra},
                {Properties.Resources.PorcentajeDeMaterial, TipoUnidadMedida.PorcentajeDeMaterial},
                {Properties.Resources.PorcentajeDeFlete, TipoUnidadMedida.PorcentajeDeFlete},
                {Properties.Resources.PorcentajeDeTrabajo, TipoUnidadMedida.PorcentajeDeTrabajo},
                {Properties.Resources.PorcentajeDeMatriz, TipoUnidadMedida.PorcentajeDeMatriz},
                { Properties.Resources.PorcentajeDeAuxiliares, TipoUnidadMedida.PorcentajeDeAuxiliares}
            };

        /// <summary>
        /// Static initializers run in textual order, so this field must stay after the two tables
        /// it merges; otherwise they would still be null and the merge would throw. Union drops
        /// only pairs equal in both key and value, so a name present in both tables, or differing
        /// only in case, makes ToDictionary throw and the type initializer fail. Each table's own
        /// initializer calls Add, so it fails the same way on a name repeated ignoring case.
        /// </summary>
        static Dictionary<string, TipoUnidadMedida> dicDeUnidadesConPorcentajes =
            dicDeUnidades.Union(dicDeUnidadesPorcentajes)
            .ToDictionary(e => e.Key, e => e.Value, StringComparer.InvariantCultureIgnoreCase);

        /// <summary>
        /// Cache filled by CrearUnidadesPredefinidas on its first call; null means it has not been
        /// built yet.
        /// </summary>
        static List<UnidadMedida> listaUnidades = null;
        /// <summary>
        /// Cache of the same kind for CrearUnidadesPredefinidasConPorcentajes, which also holds the
        /// percentage units.
        /// </summary>
        static List<UnidadMedida> listaUnidadesConPorcentajes = null;


        /// <summary>
        /// Returns a new instance on each call. Because the constructor sets Oid, its Tipo comes
        /// out as Tiempo from the table.
        /// </summary>
        public static UnidadMedida CrearJornada()
        {
            return new UnidadMedida(Properties.Resources.Jornada);
        }

        /// <summary>
        /// New instance whose Tipo resolves to PorcentajeDeManoDeObra, so its EsPorcentaje returns
        /// true.
        /// </summary>
        public static UnidadMedida CrearPorcentajeDeManoDeObra()
        {
            return new UnidadMedida(Properties.Resources.PorcentajeDeManoDeObra);
        }
        
        /// <summary>
        /// New hour unit with Tipo Tiempo; RecursoFactory assigns it to hourly-cost equipment.
        /// </summary>
        public static UnidadMedida CrearHora()
        {
            return new UnidadMedida(Properties.Resources.Hora);
        }

        /// <summary>
        /// Searches the merged table ignoring case, so a name that differs from a resource text
        /// only in letter case still finds its category. A name found in neither table returns Otro
        /// rather than Ninguno. A null name makes ContainsKey throw ArgumentNullException, which
        /// reaches the caller through UnidadMedida.Oid.
        /// </summary>
        public static TipoUnidadMedida BuscaTipoUnidadMedida(string unidadPredefinida)
        {
            if (dicDeUnidadesConPorcentajes.ContainsKey(unidadPredefinida)) {
               return dicDeUnidadesConPorcentajes[unidadPredefinida]; 
            }
            return TipoUnidadMedida.Otro; 
        }

        /// <summary>
        /// Returns a read-only view of one cached list holding one unit per entry of the ordinary
        /// table and no percentage units. Later calls reuse the same UnidadMedida objects, so a
        /// change made to one of them is seen by every caller.
        /// </summary>
        public static System.Collections.ObjectModel.ReadOnlyCollection<UnidadMedida> CrearUnidadesPredefinidas()
        {
            if (listaUnidades == null)
            {
                listaUnidades = new List<UnidadMedida>();
                foreach (var kvp in dicDeUnidades)
                {
                    // Constructing with the key runs the Oid setter, which calls back into
                    // BuscaTipoUnidadMedida. The merged table is already built, because this
                    // method runs only after the type's static initializers.
                    listaUnidades.Add(new UnidadMedida(kvp.Key));
                }
            }
            return listaUnidades.AsReadOnly();
        }

        /// <summary>
        /// Uses the same caching as CrearUnidadesPredefinidas but over the merged table, so the
        /// list also holds the eight percentage units, each with a percentage Tipo.
        /// </summary>
        public static System.Collections.ObjectModel.ReadOnlyCollection<UnidadMedida> CrearUnidadesPredefinidasConPorcentajes()
        {
            if (listaUnidadesConPorcentajes == null)
            {
                listaUnidadesConPorcentajes = new List<UnidadMedida>();
                foreach (var kvp in dicDeUnidadesConPorcentajes)
                {
                    listaUnidadesConPorcentajes.Add(new UnidadMedida(kvp.Key));
                }
            }
            // A new wrapper is made on each call, but it exposes the same underlying list, and
            // callers cannot add or remove entries through it.
            return listaUnidadesConPorcentajes.AsReadOnly();
        }
    }
}
