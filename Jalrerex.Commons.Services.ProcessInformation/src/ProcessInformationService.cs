using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Jalrerex.Commons.Services.ProcessInformation
{
    /// <summary>
    /// The window that informs of a long process: a waiting message while a step runs (Spin) and blocks of
    /// information lines the process leaves for the user (Information).
    /// </summary>
    public class ProcessInformationService : Form
    {
        private readonly Label etiquetaDeEspera;
        private readonly ListBox listaDeLineas;

        public ProcessInformationService()
        {
            Text = "Información del proceso";
            Size = new Size(480, 320);
            etiquetaDeEspera = new Label { Dock = DockStyle.Top, Height = 24, TextAlign = ContentAlignment.MiddleLeft };
            listaDeLineas = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
            Controls.Add(listaDeLineas);
            Controls.Add(etiquetaDeEspera);
            Spin = new Espera(etiquetaDeEspera);
            Information = new Informacion(listaDeLineas);
        }

        public Espera Spin { get; private set; }

        public Informacion Information { get; private set; }

        /// <summary>
        /// The waiting message: shown from the first SpinStart until as many stops as starts.
        /// </summary>
        public class Espera
        {
            private readonly Label etiqueta;

            internal Espera(Label etiqueta)
            {
                this.etiqueta = etiqueta;
            }

            /// <summary>
            /// The steps started and not yet stopped.
            /// </summary>
            public int EnCurso { get; private set; }

            public void SpinStart(MensajeDeEspera mensajeDeEspera)
            {
                EnCurso++;
                etiqueta.Text = mensajeDeEspera?.Mensaje ?? string.Empty;
                etiqueta.Refresh();
            }

            /// <summary>
            /// Stops the given number of started steps; the message goes when none is left.
            /// </summary>
            public void SpinStop(int pasos)
            {
                EnCurso = Math.Max(0, EnCurso - pasos);
                if (EnCurso == 0)
                {
                    etiqueta.Text = string.Empty;
                }
            }
        }

        /// <summary>
        /// Blocks of information lines, each under a title and known by its id; lines go to the block created last.
        /// </summary>
        public class Informacion
        {
            private readonly ListBox lista;
            private readonly Dictionary<Guid, List<string>> bloques = new Dictionary<Guid, List<string>>();
            private Guid bloqueActual = Guid.Empty;

            internal Informacion(ListBox lista)
            {
                this.lista = lista;
            }

            public void CrearBloqueInformacion(string titulo)
            {
                bloqueActual = Guid.NewGuid();
                bloques.Add(bloqueActual, new List<string>());
                lista.Items.Add(titulo);
            }

            /// <summary>
            /// Adds the line to the current block (to a new one when none was created).
            /// </summary>
            public void AdicionarLineaInformacion(string linea)
            {
                if (bloqueActual == Guid.Empty)
                {
                    CrearBloqueInformacion(string.Empty);
                }
                bloques[bloqueActual].Add(linea);
                lista.Items.Add("  " + linea);
            }

            /// <summary>
            /// The id of the current block.
            /// </summary>
            public Guid ObtenerIdBloqueRegistrado()
            {
                return bloqueActual;
            }

            /// <summary>
            /// The lines of a block, in the order they were added; none for an unknown id.
            /// </summary>
            public IList<string> ObtenerLineas(Guid idBloque)
            {
                List<string> lineas;
                return bloques.TryGetValue(idBloque, out lineas) ? lineas.ToList() : new List<string>();
            }
        }
    }
}
