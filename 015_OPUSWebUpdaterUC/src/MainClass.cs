/*
 * Fetches supply data for a list of product codes from the OpusCostosNET web service and writes it
 * into a local database. The four-argument constructor validates the codes and makes one
 * InsumosData call. It copies the rows of the first returned table into Items and, if asked,
 * downloads each item's documents into AttachedDocuments. UpdateDatabase later hands Items and a
 * connection from DatabaseConnection to DataAccess, so Items must first be filled by that
 * constructor or through the Items setter.
 */
namespace OPUSWebUpdaterUC
{
    using OPUSWebUpdaterUC.WsOpusCostos;
    using System;
    using System.Collections;
    using System.Data;
    using System.Data.OleDb;
    using System.Data.SqlClient;
    using System.IO;
    using System.Windows.Forms;

    public sealed class MainClass
    {
        public string[] codes;
        internal readonly WsOpusCostos.OpusCostosNET EcoServer = new WsOpusCostos.OpusCostosNET();
        private readonly int countryID;
        private DataTable items;
        private readonly bool initiated;
        private readonly Hashtable hs = new Hashtable();
        private DataTable Regions;
        /// <summary>
        /// Last dataset returned by the service: table 0 holds the items, and table 1 holds the
        /// document records linked to them by Clave_Opus.
        /// </summary>
        private DataSet InfoDS;

        private void TraspassData(DataRow dr)
        {
            this.items.ImportRow(dr);
        }

        private void GetDocuments(DataRow dr)
        {
            // Single quotes in the key are doubled so the filter expression stays valid: a Clave
            // of A'B becomes Clave_Opus='A''B'.
            DataRow[] relatedDocs = this.InfoDS.Tables[1].Select(string.Format("Clave_Opus='{0}'", Convert.ToString(dr["Clave"]).Replace("'", "''")), "");
            if (relatedDocs.Length != 0)
            {
                string[] FileNames;
                byte[][] docs;
                FileNames = null;
                docs = this.GetDocs(relatedDocs, out FileNames);
                this.SetDocuments(FileNames, docs);
            }
        }

        private void SetDocuments(string[] Names, byte[][] Docs)
        {
            for (var i = 0; i < Names.Length; i++)
            {
                // Names and Docs are matched by position. A repeated file name, including one
                // already added for an earlier item, keeps the document stored first.
                if (!this.AttachedDocuments.ContainsKey(Names[i]))
                    this.AttachedDocuments.Add(Names[i], Docs[i]);
            }
        }

        private byte[][] GetDocs(DataRow[] Dr, out string[] Names)
        {
            var IDArray = new int[Dr.Length];
            int index = 0;
            Names = null;
            foreach (DataRow d in Dr)
            {
                // Each related document row contributes its id, and all the ids go to the service
                // in one FileTransferById call, which returns the file contents and, through
                // Names, their file names.
                IDArray[index] = Convert.ToInt32(d["id"]);
                index++;
            }
            return this.EcoServer.FileTransferById(IDArray, out Names);
        }

        private DataSet GetInsumosData(string[] thisCodes, int CountryId, string[] RegionsArr)
        {
            string outMsg;
            try
            {
                this.InfoDS = this.EcoServer.InsumosData(thisCodes, CountryId, RegionsArr, out outMsg);
                return this.InfoDS;
            }
            catch
            {
                // Any failure of the service call is reported in a message box and becomes null,
                // which OneShootProcess treats as no data.
                MessageBox.Show("Error al conectarse al servidor. Verificar su conexion a internet");
                return null;
            }
        }

        public MainClass()
        {
            this.initiated = true;
        }

        public MainClass(string[] ProductCodes, int CountryID, string[] RegionsID, bool GetAttachemnts)
        {
            string msg;
            // Invalid codes leave the object with no codes and no Items, and no service call is
            // made.
            if (CheckStringList(ProductCodes, out msg))
            {
                this.initiated = true;
                this.codes = ProductCodes;
                this.countryID = CountryID;
                this.OneShootProcess(RegionsID, GetAttachemnts);
            }
            else
            {
                MessageBox.Show(msg, "OPUS", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        public DataTable Items
        {
            get
            {
                return this.items;
            }
            set
            {
                this.items = value;
            }
        }

        public bool UpdateDatabase(DatabaseTypes.DatabaseType databaseType, string DatabaseLocation)
        {
            // A missing file, or a path the process cannot reach, gives a warning and false; any
            // exception while saving is shown in full and also returns false.
            if (System.IO.File.Exists(DatabaseLocation))
            {
                try {
                    this.SaveData(databaseType, DatabaseLocation);
                    return true;
                } catch(Exception ex) {
                    MessageBox.Show(ex.ToString());
                    return false;
                }
            }
            else
            {
                MessageBox.Show("La base de datos proporcionada no existe o no se tiene acceso", "OPUS", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
        }

        public Hashtable AttachedDocuments
        {
            get
            {
                return this.hs;
            }
        }

        private static bool CheckStringList(string[] thisCodes, out string msg)
        {
            // Rejects a null or empty array, and any null or empty entry, putting the first
            // problem found into msg.
            if ((thisCodes == null) || thisCodes.Length == 0)
            {
                msg = "La lista de claves es NULL o no contiene ningun registro";
                return false;
            }
            foreach (var s in thisCodes)
            {
                if ((s == null) || s == "")
                {
                    msg = "La tabla contiene claves NULL o celdas de clave vacias";
                    return false;
                }
            }
            msg = "";
            return true;
        }

        private void OneShootProcess(string[] RegionsID, bool GetAttachemnts)
        {
            this.InfoDS = this.GetInsumosData(this.codes, this.countryID, RegionsID);
            if ((this.InfoDS != null) && this.InfoDS.Tables[0].Rows.Count > 0)
            {
                // Clone copies only the schema, so Items starts empty with the same columns and
                // ImportRow can add the rows unchanged.
                this.items = this.InfoDS.Tables[0].Clone();
                foreach (DataRow dr in this.InfoDS.Tables[0].Rows)
                {
                    this.TraspassData(dr);
                    // Documents are fetched item by item, so each item with related documents
                    // costs one more service call.
                    if (GetAttachemnts) this.GetDocuments(dr);
                }
            }
        }

        private void SaveData(DatabaseTypes.DatabaseType databaseType, string DatabaseLocation)
        {   
            var SQLConexion = DatabaseConnection.GetConnection(databaseType, DatabaseLocation);
            // DataAccess gets the file name without folder or extension, so C:\db\precios.mdb
            // gives precios; Items and the connection are set before UpDateDb runs.
            DataAccess FBDataAccess = new DataAccess(databaseType, Path.GetFileNameWithoutExtension(DatabaseLocation));
            FBDataAccess.Items = this.items;
            FBDataAccess.Conexion = SQLConexion;
            FBDataAccess.UpDateDb();
        }
    }
}
