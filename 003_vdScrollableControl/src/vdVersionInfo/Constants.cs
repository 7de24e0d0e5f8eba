/*
 * Holds internal string constants for version numbers, wrapper display names and library GUIDs.
 * Being const, each value is copied into the calling code when that code is compiled, so changing
 * one takes effect only after rebuilding its users.
 */
namespace vdVersionInfo
{
     internal  static class Constants
    {
		/// <summary>
		/// Standard spells out these four parts as its own literal, 8.8002.1.0, so changing a part
		/// here does not change Standard.
		/// </summary>
		private const string Major = "8";
		private const string Minor = "8002";
		private const string RevisionMajor = "1";
		private const string RevisionBuild = "0";


		internal const string Standard = "8.8002.1.0";
		/// <summary>
		/// Converter4 shares Standard's minor and revision parts but has major 4; build repeats the
		/// minor part.
		/// </summary>
		internal const string Converter4 = "4.8002.1.0";
		internal const string build = "8002";

		internal const string VDFRAMECONTROL_WRAPPER  = "_vdFrameComWrapper (8.x)";
		internal const string VDGRIDCONTROL_WRAPPER = "_vdGripComWrapper (8.x)";
		internal const string VDPROCONTROL_WRAPPER = "_vdProComWrapper (8.x)";
		internal const string VDCOMMANDLINECONTROL_WRAPPER = "MiviTro CommandLine Control (8.x)";
		internal const string VDRAWCOMPONENTS = "MiviTro Components (8.x)";
		
		/// <summary>
		/// The GUIDs are hyphenated strings with mixed letter case, which matters to any code
		/// comparing them as plain text.
		/// </summary>
		internal const string GUID_TALREFEN_ACTIONS_LIB = "963BC29C-6F91-433a-88ED-59F08D1C7141";
		internal const string GUID_TALREFEN_GEOMETRY_LIB = "97F70494-3355-4d25-8A9B-26E5CD846E50";
		internal const string GUID_TALREFEN_RENDER_LIB = "977F5B5D-8198-4f41-B2CB-25B742DF61ED";
		internal const string GUID_TALREFEN_SERIALIZE_LIB = "729F1920-2308-4618-BB59-AA1B14342BE3";
		internal const string GUID_TALREFEN_PROFESSIONAL_LIB = "CFF8A530-61BE-4416-8EB3-047160921536";
		internal const string GUID_TALREFEN_VDRAWPRO5_LIB = "A30F13D7-6CF3-4a55-B871-C5450A3EB5AE";
		internal const string GUID_TALREFEN_VDPROCONTROL_LIB = "9999A075-5AF6-4E1C-8942-FBF0FFFEC282";
		internal const string GUID_TALREFEN_VDCOMMANDLINE_LIB = "bc0af5af-4600-4e90-910c-adda88e55613";
		internal const string GUID_TALREFEN_VDSCROLLABLE_LIB = "146d8567-ab40-4a82-8fbb-ac2e92448ff5";
		internal const string GUID_TALREFEN_VDROPERTYGRID_LIB = "3aeb0489-57c7-44ca-8728-1b0e590a7cad";
		internal const string GUID_TALREFEN_VDRAY_LIB = "88f8ac51-c77d-43f0-a815-df89f35962fb";
    }
}
