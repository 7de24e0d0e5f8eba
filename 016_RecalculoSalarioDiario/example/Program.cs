using System;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using RecalculoSalarioDiario;

// Does what a caller of the library does: shows the key-entry dialog and reads back the key typed, splits and merges
// that NEX code, asks the validators and the form rules, keeps a value in an INI file and asks for the connection
// state. With --interactivo the dialog waits for the user; otherwise the key given (or 28539869D7E0) is typed into it.
class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        bool interactivo = Array.IndexOf(args, "--interactivo") >= 0;
        string tecleada = args.Length > 0 && !interactivo ? args[0] : "28539869D7E0";

        using (var form = new NexForm("0012A4F7C310", "NEX", false))
        {
            if (!interactivo)
                form.Shown += (s, e) =>
                {
                    for (int i = 0; i < 3; i++)
                        ((TextEdit)form.Controls["textEditNex" + (i + 1)]).Text = tecleada.Substring(i * 4, 4);
                    ((SimpleButton)form.Controls["buttonAceptar"]).PerformClick();
                };
            var resultado = form.ShowDialog();
            Console.WriteLine("Diálogo: {0}, clave tecleada: {1}", resultado, form.Nex);
            tecleada = form.Nex;
        }

        var separada = new HexHelper(tecleada);
        Console.WriteLine("NEX {0} -> consulta {1}, datos {2}", tecleada, separada.HexQuery, separada.HexData);
        Console.WriteLine("consulta {0} + datos {1} -> NEX {2}", separada.HexQuery, separada.HexData, new HexHelper(separada.HexQuery, separada.HexData).HexMerge);

        Console.WriteLine("ValidaEMail(usuario@empresa.com.mx) = {0}", RegularExpressionsValidator.ValidaEMail("usuario@empresa.com.mx"));
        Console.WriteLine("ValidaTelefono(55-12-34-56) = {0}", RegularExpressionsValidator.ValidaTelefono("55-12-34-56"));
        Console.WriteLine("ValidaIP(192.168.0.1) = {0}", RegularExpressionsValidator.ValidaIP("192.168.0.1"));
        Console.WriteLine("ValidaCP(06600) = {0}", RegularExpressionsValidator.ValidaCP("06600"));
        Console.WriteLine("ValidaFecha(29/02/2024) = {0}", RegularExpressionsValidator.ValidaFecha("29/02/2024"));
        Console.WriteLine("ValidaTarjetaCredito(4111-1111-1111-1111) = {0}", RegularExpressionsValidator.ValidaTarjetaCredito("4111-1111-1111-1111"));
        Console.WriteLine("ValidaRegEx(ABC-123, [A-Z]{{3}}-\\d{{3}}) = {0}", RegularExpressionsValidator.ValidaRegEx("ABC-123", @"[A-Z]{3}-\d{3}"));

        using (var errores = new DXErrorProvider())
        using (var caja = new TextEdit())
        {
            var password = new NombreRule(errores, "Se requiere un nombre") { ValidaSegundoNombre = true, SegundoNombre = "secreto" };
            Console.WriteLine("NombreRule(otro) = {0}: {1}", password.Validate(caja, "otro"), password.ErrorText);
            var requerido = new AppValidationRule(errores, "El campo es obligatorio");
            Console.WriteLine("AppValidationRule('') = {0}: {1}", requerido.Validate(caja, ""), errores.GetError(caja));
        }

        var ini = new IniFile(Path.Combine(Path.GetTempPath(), "RecalculoSalarioDiario.ini"));
        ini.IniWriteValue("Registro", "Usuario", "Constructora del Valle");
        Console.WriteLine("INI {0}: [Registro] Usuario = {1}", ini.path, ini.IniReadValue("Registro", "Usuario"));

        Console.WriteLine("Conectado a internet: {0} ({1})", InternetCS.IsConnected(), InternetCS.Status);
    }
}
