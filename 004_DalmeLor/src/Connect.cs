/*
 * Excel COM add-in that keeps the Excel application object it receives on connection and later
 * uses it to decide whether to supply a ribbon. When Office asks for ribbon XML, the embedded
 * ribbon resource is returned only if the active workbook's name is one of a fixed set. Otherwise
 * null is returned, so no custom ribbon is added.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Extensibility;
using Microsoft.Office.Interop.Excel;
using Microsoft.Office.Core;
using DalmeLor.My.Resources;
namespace DalmeLor
{
    [Guid("9CDF3E3F-8084-440D-BC3B-E22DFC088584"), ProgId("MyAddin1.Connect")]
    public class Connect : IDTExtensibility2, IRibbonExtensibility
    {
        private Microsoft.Office.Interop.Excel.Application applicationObject;
        private object addInInstance;

        public Connect()
        {
        }

        public void OnBeginShutdown(ref Array custom)
        {
        }

        public void OnAddInsUpdate(ref Array custom)
        {
        }

        public void OnStartupComplete(ref Array custom)
        {
        }

        public void OnDisconnection(Extensibility.ext_DisconnectMode RemoveMode, ref Array custom)
        {
        }

        public void OnConnection(object application, Extensibility.ext_ConnectMode connectMode, object addInInst, ref Array custom)
        {
            // DesdeGenio reads ActiveWorkbook through this field, so it must be set before
            // GetCustomUI runs.
            applicationObject = (Microsoft.Office.Interop.Excel.Application)application;
            addInInstance = addInInst;
        }

        public string GetCustomUI(string RibbonID)
        {
            string customUI1 = null;
            // The ribbon XML is taken from the Cinta resource; null is kept for any other
            // workbook.
            if (DesdeGenio())
            customUI1 = Resources.Cinta;
            return customUI1;
        }
        
        /// <summary>
        /// The active workbook's name is lowercased before matching, so "SynOtro.BMP" matches
        /// "synotro.bmp"; any name outside the six listed returns false.
        /// </summary>
        private bool DesdeGenio()
        {
            Workbook wb = applicationObject.ActiveWorkbook;
            switch(wb.Name.ToLower())
            {
                case "synotro.bmp":
                case "synotrosub.bmp":
                case "synotron3.bmp":
                case "synotron4.bmp":
                case "synotron5.bmp":
                case "synotron6.bmp":
                    return true;
                default:
                    return false;
            }
        }
    }
}
