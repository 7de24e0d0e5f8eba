using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace JalreRex.Commons.Utils
{
    /// <summary>Keeps values that are no entity (a font, a setting) in binary columns.</summary>
    public static class NonEntityDataBinarySerializer
    {
        /// <summary>The value's binary serialization; null for null.</summary>
        public static byte[] BinarySerialize(object value)
        {
            if (value == null)
                return null;
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, value);
                return stream.ToArray();
            }
        }
    }
}
