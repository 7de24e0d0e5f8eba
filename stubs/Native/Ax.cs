// Stands in for two ActiveX controls that SynoTro hosts: DSOFramer (AxDSOFramer.AxFramerControl, DSOFramer enums), the
// Office document frame, and Internet Explorer's WebBrowser (AxSHDocVw.AxWebBrowser). Neither host exists here: plain
// controls that keep the file they were given; ActiveDocument/Document stay Nothing, as when no document is loaded.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DSOFramer
{
    public enum dsoFileCommandType { dsoFileNew = 0, dsoFileOpen, dsoFileClose, dsoFileSave, dsoFileSaveAs, dsoFilePrint, dsoFilePageSetup, dsoFileProperties, dsoFilePrintPreview }
}

namespace AxDSOFramer
{
    public class _DFramerCtlEvents_BeforeDocumentSavedEvent : EventArgs
    {
        public object pdocobj; public object location; public bool cancel;
    }
    public delegate void _DFramerCtlEvents_BeforeDocumentSavedEventHandler(object sender, _DFramerCtlEvents_BeforeDocumentSavedEvent e);

    public class AxFramerControl : Control, ISupportInitialize
    {
        readonly bool[] comandos = new bool[9];
        public AxFramerControl() { for (int i = 0; i < comandos.Length; i++) comandos[i] = true; }
        public AxHost.State OcxState { get; set; }
        public object ActiveDocument { get; private set; }
        public string DocumentFullName { get; private set; }
        public bool Menubar { get; set; }
        public bool Toolbars { get; set; }
        public event _DFramerCtlEvents_BeforeDocumentSavedEventHandler BeforeDocumentSaved;
        public void Open(object document) { DocumentFullName = Convert.ToString(document); Text = DocumentFullName; }
        public void Close() { DocumentFullName = null; ActiveDocument = null; Text = ""; }
        public void Save()
        {
            var e = new _DFramerCtlEvents_BeforeDocumentSavedEvent { pdocobj = ActiveDocument, location = DocumentFullName };
            BeforeDocumentSaved?.Invoke(this, e);
        }
        public void set_EnableFileCommand(DSOFramer.dsoFileCommandType item, bool value) { comandos[(int)item] = value; }
        public bool get_EnableFileCommand(DSOFramer.dsoFileCommandType item) { return comandos[(int)item]; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace AxSHDocVw
{
    public class AxWebBrowser : Control, ISupportInitialize
    {
        public AxHost.State OcxState { get; set; }
        public object Document { get; private set; }
        public string LocationURL { get; private set; }
        public void Navigate2(object url) { LocationURL = Convert.ToString(url); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
