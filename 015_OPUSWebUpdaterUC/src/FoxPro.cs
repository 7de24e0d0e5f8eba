// The dBase price table is written through the FoxPro tables stand-in (stubs/FoxPro) instead of the VFP OLE DB provider.
global using OleDbConnection = FoxPro.OleDbConnection;
global using OleDbCommand = FoxPro.OleDbCommand;
global using OleDbDataAdapter = FoxPro.OleDbDataAdapter;
