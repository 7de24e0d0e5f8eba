// Stands in for Microsoft Word driven through COM (Microsoft.Office.Interop.Word), a host program that is not rebuilt:
// documents hold plain text, pasting and copying go through the clipboard, and CheckSpelling leaves the text as it
// is, since no spelling checker is at hand.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Word
{
    public enum WdRecoveryType { wdPasteDefault = 0, wdFormatOriginalFormatting = 16, wdFormatPlainText = 22 }

    public enum WdSaveOptions { wdPromptToSaveChanges = -2, wdSaveChanges = -1, wdDoNotSaveChanges = 0 }

    public interface _Application
    {
        Documents Documents { get; }
        Document ActiveDocument { get; }
        Selection Selection { get; }
        bool Visible { get; set; }
        void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null);
    }

    [ComVisible(true), ProgId("Word.Application")]
    public class Application : _Application
    {
        public Application()
        {
            Documents = new Documents(this);
            Selection = new Selection(this);
        }

        public Documents Documents { get; }
        public Document ActiveDocument => Documents.active ?? throw new COMException("No hay ningún documento abierto.", unchecked((int)0x800A1098));
        public Selection Selection { get; }
        public bool Visible { get; set; }
        public int WindowState { get; set; }
        public int Top { get; set; }

        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) => Documents.Close(SaveChanges);
    }

    public class ApplicationClass : Application
    {
    }

    public class Documents : IEnumerable
    {
        readonly Application app;
        readonly List<Document> list = new List<Document>();
        internal Document active;

        internal Documents(Application app) { this.app = app; }

        public int Count => list.Count;

        public IEnumerator GetEnumerator() => list.GetEnumerator();

        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null) =>
            Added(new Document(this, null));

        /// <summary>Opens a document as plain text (an .rtf file's text without its formatting).</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null)
        {
            string path = Convert.ToString(FileName);
            var doc = new Document(this, path);
            string text = File.ReadAllText(path);
            if (text.StartsWith(@"{\rtf")) doc.rtf = text;
            doc.text = doc.rtf != null ? Rtf.PlainText(text) : text;
            return Added(doc);
        }

        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            foreach (var doc in new List<Document>(list)) doc.Close(SaveChanges);
        }

        Document Added(Document doc)
        {
            list.Add(doc);
            active = doc;
            app.Selection.document = doc;
            app.Selection.whole = false;
            return doc;
        }

        internal void Select(Document doc)
        {
            active = doc;
            app.Selection.document = doc;
            app.Selection.whole = true;
        }

        internal void Remove(Document doc)
        {
            list.Remove(doc);
            active = list.Count > 0 ? list[list.Count - 1] : null;
            app.Selection.document = active;
        }
    }

    public class Document
    {
        readonly Documents documents;
        readonly string path;
        internal string text = "";
        /// <summary>The file's rich text, kept as read (plus the pictures added) for an .rtf document.</summary>
        internal string rtf;

        internal Document(Documents documents, string path)
        {
            this.documents = documents;
            this.path = path;
        }

        /// <summary>The whole text; Word ends it with a paragraph mark.</summary>
        public Range Content => new Range(this);
        public bool Saved { get; set; } = true;

        public Range Range(object Start = null, object End = null) => new Range(this);

        public void Activate() => documents.active = this;

        public void Select() => documents.Select(this);

        public void CheckSpelling(object CustomDictionary = null, object IgnoreUppercase = null, object AlwaysSuggest = null)
        {
        }

        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            if (SaveChanges is bool save && save && path != null) Save();
            documents.Remove(this);
        }

        public void Save()
        {
            File.WriteAllText(path, rtf ?? text);
            Saved = true;
        }
    }

    public class Range
    {
        readonly Document document;

        internal Range(Document document) { this.document = document; }

        public string Text { get => document.text + "\r"; set { document.text = (value ?? "").TrimEnd('\r'); document.Saved = false; } }

        public void Paste() => Text = Clip.Text();

        public void PasteAndFormat(WdRecoveryType Type) => Paste();

        public void Copy() => Clip.Put(document.text);
    }

    public class Selection
    {
        readonly Application app;
        internal Document document;
        internal bool whole;

        internal Selection(Application app) { this.app = app; }

        public string Text => document == null ? "" : whole ? document.Content.Text : "";

        public InlineShapes InlineShapes => new InlineShapes(document);

        public void TypeText(string Text) => Insert(Text);

        public void Paste() => Insert(Clip.Text());

        public void Copy() { if (document != null && whole) Clip.Put(document.text); }

        void Insert(string s)
        {
            if (whole) document.text = s;
            else document.text += s;
            whole = false;
            document.Saved = false;
        }
    }

    public class InlineShapes
    {
        readonly Document document;

        internal InlineShapes(Document document) { this.document = document; }

        /// <summary>Puts the picture at the end of the document as an RTF picture (a plain-text document becomes rich text).</summary>
        public void AddPicture(string FileName)
        {
            string rtf = document.rtf ?? Rtf.FromText(document.text);
            string png;
            int width, height;
            using (var image = System.Drawing.Image.FromFile(FileName))
            using (var stream = new MemoryStream())
            {
                image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                png = BitConverter.ToString(stream.ToArray()).Replace("-", "");
                width = image.Width;
                height = image.Height;
            }
            int end = rtf.LastIndexOf('}');
            document.rtf = rtf.Substring(0, end) + @"{\pict\pngblip\picw" + width + @"\pich" + height + " " + png + "}" + rtf.Substring(end);
            document.Saved = false;
        }
    }

    static class Clip
    {
        /// <summary>The clipboard's text; rich text gives its plain text, as Word keeps only that here.</summary>
        internal static string Text()
        {
            IDataObject data = Clipboard.GetDataObject();
            if (data == null) return "";
            if (data.GetDataPresent(DataFormats.Rtf)) return Rtf.PlainText((string)data.GetData(DataFormats.Rtf));
            string text = data.GetDataPresent(DataFormats.Text) ? (string)data.GetData(DataFormats.Text) : "";
            return text.StartsWith(@"{\rtf") ? Rtf.PlainText(text) : text;
        }

        internal static void Put(string text)
        {
            if (text.Length > 0) Clipboard.SetDataObject(text, true);
            else Clipboard.Clear();
        }
    }

    static class Rtf
    {
        internal static string PlainText(string rtf)
        {
            using (var box = new RichTextBox())
            {
                box.Rtf = rtf;
                return box.Text;
            }
        }

        internal static string FromText(string text)
        {
            using (var box = new RichTextBox())
            {
                box.Text = text;
                return box.Rtf;
            }
        }
    }
}
