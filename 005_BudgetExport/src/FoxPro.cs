// The obra's Visual FoxPro tables are read and written through the FoxPro tables stand-in (stubs/FoxPro) instead of
// the VFP OLE DB provider.
global using OleDbConnection = FoxPro.OleDbConnection;
global using OleDbCommand = FoxPro.OleDbCommand;
global using OleDbDataAdapter = FoxPro.OleDbDataAdapter;
global using OleDbCommandBuilder = FoxPro.OleDbCommandBuilder;
global using OleDbParameterCollection = FoxPro.OleDbParameterCollection;
global using OleDbType = FoxPro.OleDbType;
