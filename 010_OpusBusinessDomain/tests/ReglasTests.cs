using System.Drawing;
using System.Drawing.Imaging;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Xunit;

namespace Opus.BusinessDomain.Tests
{
    /// <summary>The rules the resource jobs rest on: rounding of costs, currencies, photos.</summary>
    public class ReglasTests
    {
        private static readonly Moneda Pesos = new Moneda { Nombre = "Pesos", TipoDeCambio = 1m };
        private static readonly Moneda Dolares = new Moneda { Nombre = "Dólares", TipoDeCambio = 17.5m };

        [Fact]
        public void EachCurrencyAmountIsRoundedHalfAwayFromZeroBeforeAndAfterItsConversion()
        {
            var recalculo = new RecalculoInfo(new CalculosDecimalesInfo { Costos = 2 }, Pesos, Pesos, Dolares);
            var recurso = new RecursoMaterial();
            recurso.EstablecerCostoBaseMonedaNacional(10.125m, recalculo);
            recurso.EstablecerCostoBaseMonedaExtranjera(0.005m, recalculo);

            // 10.125 gives 10.13; 0.005 dollars give 0.01, which at 17.5 are 0.175 and so 0.18.
            Assert.Equal(10.31m, recurso.CostoBase);
            Assert.Equal(10.31m, recurso.CostoUnitario);
        }

        [Fact]
        public void RecalculationsHaveTheSameCurrenciesWhenTheirNamesMatch()
        {
            var decimales = new CalculosDecimalesInfo();
            var recalculo = new RecalculoInfo(decimales, Pesos, Pesos, Dolares);

            Assert.True(recalculo.MonedasIguales(new RecalculoInfo(decimales, Pesos, new Moneda { Nombre = "PESOS" }, new Moneda { Nombre = "dólares" })));
            Assert.False(recalculo.MonedasIguales(new RecalculoInfo(decimales, Pesos, Pesos, new Moneda { Nombre = "Euros" })));
            Assert.False(recalculo.MonedasIguales(null));
        }

        [Fact]
        public void PhotoKeepsItsImageAsABitmap()
        {
            var fotografia = new Fotografia();
            using (var imagen = new Bitmap(3, 2))
            {
                imagen.SetPixel(2, 1, Color.Red);
                fotografia.Imagen = imagen;
            }
            fotografia.Imagen = null;

            using (var leida = (Bitmap)fotografia.Imagen)
            {
                Assert.Equal(new Size(3, 2), leida.Size);
                Assert.Equal(ImageFormat.Bmp, leida.RawFormat);
                Assert.Equal(Color.Red.ToArgb(), leida.GetPixel(2, 1).ToArgb());
            }
        }
    }
}
