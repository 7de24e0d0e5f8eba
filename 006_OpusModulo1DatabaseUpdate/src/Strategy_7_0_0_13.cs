/*
 * Renumbers the Elemento field of presentation controls. For every panel and each of the three
 * control types, up to 500 matching rows are read in ID order and then saved through
 * Session.Facade. Afterwards, on panel 1 only, the first TasaList row and the first ListPlazo row
 * get new Contenido templates.
 */
#region

using System.Data;
using System.Data.SqlClient;
using Opus.DataAccess;
using Opus.Presentation;

#endregion

namespace Opus.Modulo1.DatabaseUpdate {
	public class Strategy_7_0_0_13 : ModuloUnoUpdateStrategy {
		#region Methods

		public override void Update(string version) {
			this.ActualizarTablaControlPresentation();
		}

		private void ActualizarTablaControlPresentation() {
			var sqlPresentationPanel = $"SELECT ID FROM {PresentationPanel.Info.Table} ";

			var sqlPresentationControl = $"SELECT TOP 500 {PresentationControl.Info.Fields.Elemento}, " +
										$"{PresentationControl.Info.Fields.Control}, " +
										$"{PresentationControl.Info.Fields.Contenido} " +
										$"FROM {PresentationControl.Info.Table} " +
										$"WHERE {PresentationControl.Info.Fields.Panel} = @idPanel " +
										$"AND {PresentationControl.Info.Fields.Control} = @control ORDER BY ID";

			var dtPanels = SqlHelperNuevo.GetDataTableFromSql(sqlPresentationPanel);

			foreach (DataRow r in dtPanels.Rows) {
				var idPanel = r[0];
				var controles = new[] { "InflationListLookUp", "TasaList", "ListPlazo" };

				foreach (var control in controles) {
					var dt = SqlHelperNuevo.GetDataTableFromSql(sqlPresentationControl, null, new SqlParameter("idPanel", idPanel), new SqlParameter("control", control));

					for (var i = 0; i < dt.Rows.Count; i++) {
						// Example: three rows are numbered "ELEMENT", "1", "2". The index of the
						// first row is replaced by the marker.
						dt.Rows[i][PresentationControl.Info.Fields.Elemento] = i == 0 ? "ELEMENT" : i.ConvertTo<string>();
					}

					Session.Facade.Save(PresentationControl.Info.Entity, dt);
				}
			}

			var controlesPanel = new[] { "TasaList", "ListPlazo" };

			foreach (var control in controlesPanel) {
				// TasaList gets a two-line template with a newline before {Und_Nal}; ListPlazo
				// gets "@Name@".
				var nuevoContenido = control.Equals("TasaList") ? "@RowType@ @DisplayName@\n{Und_Nal}" : "@Name@";
				var dtControles = SqlHelperNuevo.GetDataTableFromSql(sqlPresentationControl, null, new SqlParameter("idPanel", 1), new SqlParameter("control", control));

				// A panel with no such control is left alone, and only the first row in ID order
				// is changed.
				if (dtControles.Rows.Count > 0) {
					dtControles.Rows[0][PresentationControl.Info.Fields.Contenido] = nuevoContenido;

					Session.Facade.Save(PresentationControl.Info.Entity, dtControles);
				}
			}
		}

		#endregion
	}
}
