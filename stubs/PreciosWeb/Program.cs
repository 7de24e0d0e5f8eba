// Starts the stand-in of the prices web service (see PreciosWebServer.cs) until the process is ended.
//   mono PreciosWeb.exe <data file> [prefix, default http://localhost:8095/]
using System;
using System.Threading;

namespace PreciosWeb
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("uso: PreciosWeb.exe <archivo de datos> [prefijo, p. ej. http://localhost:8095/]");
                return 2;
            }
            var server = new PreciosWebServer(args[0], args.Length > 1 ? args[1] : "http://localhost:8095/");
            server.Start();
            Console.WriteLine("Servicio de precios en {0}, datos de {1}", args.Length > 1 ? args[1] : "http://localhost:8095/", args[0]);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
