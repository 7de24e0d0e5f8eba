using System;
using System.IO;
using System.Runtime.Serialization;
using WCFKeyContracts;

// Writes each answer of the key-activation contract as it goes on the wire.
class Program
{
    static void Main()
    {
        var serializer = new DataContractSerializer(typeof(KeyQueryActivationsEnum));
        foreach (KeyQueryActivationsEnum value in Enum.GetValues(typeof(KeyQueryActivationsEnum)))
        {
            var stream = new MemoryStream();
            serializer.WriteObject(stream, value);
            Console.WriteLine(System.Text.Encoding.UTF8.GetString(stream.ToArray()));
        }
    }
}
