using System;
using System.IO;
using System.Runtime.Serialization;
using WCFKeyContracts;
using Xunit;

public class KeyQueryActivationsEnumTests
{
    [Fact]
    public void WireValuesAreTheMemberNames()
    {
        var serializer = new DataContractSerializer(typeof(KeyQueryActivationsEnum));
        foreach (KeyQueryActivationsEnum value in Enum.GetValues(typeof(KeyQueryActivationsEnum)))
        {
            var stream = new MemoryStream();
            serializer.WriteObject(stream, value);
            Assert.Contains(">" + value + "<", System.Text.Encoding.UTF8.GetString(stream.ToArray()));
            stream.Position = 0;
            Assert.Equal(value, serializer.ReadObject(stream));
        }
    }
}
