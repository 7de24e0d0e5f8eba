/*
 * Reports project creation on standard error. ImportarProyecto writes a start line, calls
 * CrearProyecto with the given name, then writes a completion line for the same name.
 */
using System;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Jalrerex.Commons.Services;

namespace Opus.Planet.Importador.Controladores
{
    public class ControladorProyectoPropuesta
    {
        public void ImportarProyecto(string nombreDeProyecto)
        {
            Console.Error.WriteLine(@"Creando proyecto {0}", nombreDeProyecto);
            CrearProyecto(nombreDeProyecto);
            Console.Error.WriteLine(@"Proyecto: {0} creada correctamnete", nombreDeProyecto);
        }

        private void CrearProyecto(string nombreDeProyecto)
        {
            GuardarProyecto();
        }

        private void GuardarProyecto()
        {
            
        }
    }
}
