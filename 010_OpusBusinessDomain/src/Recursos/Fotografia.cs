/*
 * Photo with a description; the image is kept as raw bytes and turned back into an Image object on
 * each read.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace Opus.BusinessDomain.Recursos
{
    public class Fotografia
    {
        byte[] imagen = null;
        private String descripcion;

        public virtual int Oid { get; set; }

        /// <summary>
        /// Imagen que se guarda en el arreglo byte[], se usa también para recuperar la imagen
        /// </summary>
        public virtual Image Imagen {
            // Every read decodes a new Image from a fresh stream over the stored bytes, so each
            // caller gets a separate object.
            get 
            {
                if (imagen != null)
                {
                    return Image.FromStream(new MemoryStream(imagen));
                }
                else return null;
            }
            set 
            {
                // Whatever its incoming format, the image is re-encoded as BMP. The stream is then
                // rewound and its whole length copied into a new byte array.
                if (value != null)
                {
                    MemoryStream ms = new MemoryStream();
                    value.Save(ms, ImageFormat.Bmp);
                    imagen = new byte[ms.Length];
                    ms.Position = 0;
                    ms.Read(imagen, 0, Convert.ToInt32(ms.Length));
                
                }
                
            }
        }
        public virtual String Descripcion 
        {
            get
            {
                return descripcion;
            }
            set
            {
                descripcion = value;
            }
        }
    }
}
