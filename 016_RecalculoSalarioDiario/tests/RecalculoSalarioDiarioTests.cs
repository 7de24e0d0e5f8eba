using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraEditors.DXErrorProvider;
using RecalculoSalarioDiario;
using Xunit;

public class HexHelperTests
{
    [Fact]
    public void NexSplitsIntoQueryAndDataAndMergesBack()
    {
        var separada = new HexHelper("28539869D7E0");
        Assert.Equal("12345678", separada.HexQuery);
        Assert.Equal("9ABC", separada.HexData);
        Assert.Equal("28539869D7E0", new HexHelper(separada.HexQuery, separada.HexData).HexMerge);
    }
}

public class RegularExpressionsValidatorTests
{
    static readonly Dictionary<string, Func<string, bool>> Validadores = new Dictionary<string, Func<string, bool>>
    {
        { "EMail", RegularExpressionsValidator.ValidaEMail },
        { "Telefono", RegularExpressionsValidator.ValidaTelefono },
        { "IP", RegularExpressionsValidator.ValidaIP },
        { "CP", RegularExpressionsValidator.ValidaCP },
        { "Fecha", RegularExpressionsValidator.ValidaFecha },
        { "TarjetaCredito", RegularExpressionsValidator.ValidaTarjetaCredito },
        { "RegEx", s => RegularExpressionsValidator.ValidaRegEx(s, @"[A-Z]{3}-\d{3}") },
    };

    [Theory]
    [InlineData("EMail", "compras@constructora.com.mx", "compras.constructora.com")]
    [InlineData("Telefono", "55-12-34-56", "sin numero")]
    [InlineData("IP", "192.168.0.1", "192.168.0.256")]
    [InlineData("IP", "10.0.0.1", "10a0b0c1")]
    [InlineData("CP", "06600", "0660")]
    [InlineData("Fecha", "29/02/2024", "29/02/2023")]
    [InlineData("Fecha", "31-12-1999", "31/04/2020")]
    [InlineData("TarjetaCredito", "4111-1111-1111-1111", "4111-1111-1111")]
    [InlineData("TarjetaCredito", "3782 822463 10005", "3782 82246 10005")]
    [InlineData("RegEx", "ABC-123", "ABC-123x")]
    public void ValidatorAcceptsGoodAndRefusesBad(string validador, string bueno, string malo)
    {
        Assert.True(Validadores[validador](bueno));
        Assert.False(Validadores[validador](malo));
    }
}

public class ValidationRuleTests
{
    [Fact]
    public void FailedRuleMarksTheControlWithItsText()
    {
        using (var errores = new DXErrorProvider())
        using (var caja = new TextBox())
        {
            var regla = new AppValidationRule(errores, "El campo es obligatorio");
            Assert.True(regla.Validate(caja, "Juan"));
            Assert.Equal("", errores.GetError(caja));
            Assert.False(regla.Validate(caja, ""));
            Assert.Equal("El campo es obligatorio", errores.GetError(caja));
        }
    }

    [Fact]
    public void NombreRuleAsksBothEntriesToMatch()
    {
        var regla = new NombreRule(new DXErrorProvider(), "Se requiere el nombre");
        Assert.False(regla.ValidationRule("  "));
        Assert.Equal("Se requiere el nombre", regla.ErrorText);

        regla.ValidaSegundoNombre = true;
        regla.SegundoNombre = "secreto";
        Assert.False(regla.ValidationRule("Secreto"));
        Assert.Equal("Ambos passwords deben coincidir", regla.ErrorText);
        Assert.False(regla.ValidationRule(""));
        Assert.Equal("Se requiere un password válido", regla.ErrorText);
        Assert.True(regla.ValidationRule("secreto"));
    }

    [Fact]
    public void TextRulesRefuseBlankPlaceholderMissingFileAndMismatch()
    {
        var errores = new DXErrorProvider();
        Assert.True(new AppValidationRule(errores, "").ValidationRule(" "));
        Assert.False(new RFCRule(errores, "").ValidationRule(" "));
        Assert.True(new KeyIdRule(errores, "").ValidationRule("K-01"));
        Assert.False(new KeyIdRule(errores, "").ValidationRule(42));

        var distinto = new StringDifferentRule(errores, "") { ValorNulo = "(Seleccione)" };
        Assert.False(distinto.ValidationRule(" (Seleccione) "));
        Assert.True(distinto.ValidationRule("Jalisco"));

        string archivo = Path.GetTempFileName();
        Assert.True(new FileExistsRule(errores, "").ValidationRule(archivo));
        File.Delete(archivo);
        Assert.False(new FileExistsRule(errores, "").ValidationRule(archivo));

        var regex = new RegExRule(errores, @"\d{5}", "");
        Assert.True(regex.ValidationRule("06600"));
        Assert.False(regex.ValidationRule("0660a"));
    }
}

public class IniFileTests
{
    [Fact]
    public void ValueWrittenIsReadBackAndRemoved()
    {
        string ruta = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".ini");
        try
        {
            var ini = new IniFile(ruta);
            ini.IniWriteValue("Registro", "Usuario", "Constructora del Valle");
            ini.IniWriteValue("Registro", "Modulo", "5");
            ini.IniWriteValue("Registro", "Usuario", "Obras del Norte");
            Assert.Equal("Obras del Norte", ini.IniReadValue("registro", "USUARIO"));
            Assert.Equal("5", ini.IniReadValue("Registro", "Modulo"));
            Assert.Equal("", ini.IniReadValue("Otra", "Usuario"));

            ini.IniWriteValue("Registro", "Modulo", null);
            Assert.Equal("", ini.IniReadValue("Registro", "Modulo"));
            ini.IniWriteValue("Registro", null, null);
            Assert.Equal("", ini.IniReadValue("Registro", "Usuario"));
        }
        finally { File.Delete(ruta); }
    }
}
