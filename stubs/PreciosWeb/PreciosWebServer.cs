// Stands in for the prices web service (SOAP 1.1, document/literal, namespace http://tempuri.org/) that
// 015_OPUSWebUpdaterUC's OpusCostosNET client calls, which can't be had here. It answers the two operations the client
// calls from a data file, read again on every request:
//   <Precios>
//     <Insumo Clave="MAT-001" Descripcion="Cemento gris" Precio="215.40" Pais="1" Region="CDMX"/>   (Pais, Region optional)
//     <Documento id="1" Clave_Opus="MAT-001" Nombre="MAT-001_ficha.txt">text of the document</Documento>
//   </Precios>
// InsumosData(codes, countryId, regions) -> a DataSet: table Insumos (Clave, Descripcion, Precio) with the rows of the
// codes asked for, of that country (or of none) and of the regions asked for (all when none is asked), and table
// Documentos (id, Clave_Opus, Nombre) with the documents of those codes; msg tells how many were found.
// FileTransferById(ids) -> the documents' contents (UTF-8 bytes of their text) in the order of the ids, and their names.
// Anything else, or an unknown id, is answered with a SOAP fault.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace PreciosWeb
{
    public sealed class PreciosWebServer : IDisposable
    {
        const string Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        const string Ns = "http://tempuri.org/";

        readonly string dataFile;
        readonly HttpListener listener = new HttpListener();
        Thread loop;

        /// <summary>Requests answered so far.</summary>
        public int Requests;

        /// <param name="dataFile">the data file answered from</param>
        /// <param name="prefix">where to listen, e.g. http://localhost:8095/</param>
        public PreciosWebServer(string dataFile, string prefix)
        {
            this.dataFile = Path.GetFullPath(dataFile);
            listener.Prefixes.Add(prefix.EndsWith("/") ? prefix : prefix + "/");
        }

        /// <summary>The listening prefix of a service address: http://localhost:8095/OpusCostosNET.asmx gives http://localhost:8095/.</summary>
        public static string PrefixOf(string url)
        {
            var u = new Uri(url);
            return u.Scheme + "://" + u.Host + ":" + u.Port + "/";
        }

        public void Start()
        {
            listener.Start();
            loop = new Thread(Serve) { IsBackground = true, Name = "PreciosWeb" };
            loop.Start();
        }

        void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(context); }
                catch (Exception ex) { Console.Error.WriteLine(ex); }
            }
        }

        void Answer(HttpListenerContext context)
        {
            Interlocked.Increment(ref Requests);
            byte[] body;
            int status = 200;
            try
            {
                if (context.Request.HttpMethod != "POST") throw new InvalidOperationException("Sólo se atienden llamadas SOAP (POST).");
                var request = XDocument.Load(context.Request.InputStream);
                var call = request.Root.Element(XName.Get("Body", Soap)).Elements().First();
                body = Envelope(w =>
                {
                    if (call.Name == XName.Get("InsumosData", Ns)) InsumosData(call, w);
                    else if (call.Name == XName.Get("FileTransferById", Ns)) FileTransferById(call, w);
                    else throw new InvalidOperationException("Operación desconocida: " + call.Name);
                });
            }
            catch (Exception ex)
            {
                status = 500;
                body = Envelope(w =>
                {
                    w.WriteStartElement("soap", "Fault", Soap);
                    w.WriteElementString("faultcode", "soap:Server");
                    w.WriteElementString("faultstring", ex.Message);
                    w.WriteEndElement();
                });
            }
            context.Response.StatusCode = status;
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.Close();
        }

        static byte[] Envelope(Action<XmlWriter> writeBody)
        {
            var buffer = new MemoryStream();
            using (var w = XmlWriter.Create(buffer, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                w.WriteStartElement("soap", "Envelope", Soap);
                w.WriteStartElement("soap", "Body", Soap);
                writeBody(w);
                w.WriteEndElement();
                w.WriteEndElement();
            }
            return buffer.ToArray();
        }

        static List<string> Strings(XElement call, string name)
        {
            var list = call.Element(XName.Get(name, Ns));
            return list == null ? new List<string>() : list.Elements().Select(e => e.Value).ToList();
        }

        void InsumosData(XElement call, XmlWriter w)
        {
            var codes = Strings(call, "codes");
            string country = (string)call.Element(XName.Get("countryId", Ns)) ?? "";
            var regions = Strings(call, "regions");
            var data = XDocument.Load(dataFile).Root;

            var ds = new DataSet("InsumosData");
            var insumos = ds.Tables.Add("Insumos");
            insumos.Columns.Add("Clave", typeof(string));
            insumos.Columns.Add("Descripcion", typeof(string));
            insumos.Columns.Add("Precio", typeof(decimal));
            var documentos = ds.Tables.Add("Documentos");
            documentos.Columns.Add("id", typeof(int));
            documentos.Columns.Add("Clave_Opus", typeof(string));
            documentos.Columns.Add("Nombre", typeof(string));

            foreach (var i in data.Elements("Insumo"))
            {
                string pais = (string)i.Attribute("Pais"), region = (string)i.Attribute("Region");
                if (!codes.Contains((string)i.Attribute("Clave")) || (pais != null && pais != country)
                    || (region != null && regions.Count > 0 && !regions.Contains(region))) continue;
                insumos.Rows.Add((string)i.Attribute("Clave"), (string)i.Attribute("Descripcion"),
                    decimal.Parse((string)i.Attribute("Precio"), CultureInfo.InvariantCulture));
            }
            var found = new HashSet<string>(insumos.Rows.Cast<DataRow>().Select(r => (string)r["Clave"]));
            foreach (var d in data.Elements("Documento").Where(d => found.Contains((string)d.Attribute("Clave_Opus"))))
                documentos.Rows.Add((int)d.Attribute("id"), (string)d.Attribute("Clave_Opus"), (string)d.Attribute("Nombre"));
            ds.AcceptChanges();

            w.WriteStartElement("InsumosDataResponse", Ns);
            w.WriteStartElement("InsumosDataResult", Ns);
            ds.WriteXmlSchema(w);
            ds.WriteXml(w, XmlWriteMode.DiffGram);
            w.WriteEndElement();
            w.WriteElementString("msg", Ns, string.Format("{0} de {1} claves encontradas", found.Count, codes.Distinct().Count()));
            w.WriteEndElement();
        }

        void FileTransferById(XElement call, XmlWriter w)
        {
            var documents = XDocument.Load(dataFile).Root.Elements("Documento").ToList();
            var asked = Strings(call, "ids").Select(id => documents.FirstOrDefault(d => (string)d.Attribute("id") == id.Trim())
                ?? throw new InvalidOperationException("No existe el documento " + id)).ToList();

            w.WriteStartElement("FileTransferByIdResponse", Ns);
            w.WriteStartElement("FileTransferByIdResult", Ns);
            foreach (var d in asked) w.WriteElementString("base64Binary", Ns, Convert.ToBase64String(Encoding.UTF8.GetBytes(d.Value)));
            w.WriteEndElement();
            w.WriteStartElement("names", Ns);
            foreach (var d in asked) w.WriteElementString("string", Ns, (string)d.Attribute("Nombre"));
            w.WriteEndElement();
            w.WriteEndElement();
        }

        public void Dispose()
        {
            if (listener.IsListening) listener.Stop();
            listener.Close();
            loop?.Join(2000);
        }
    }
}
