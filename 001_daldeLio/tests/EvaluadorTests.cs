using System;
using daldeLio;
using Xunit;

public class EvaluadorTests
{
    [Fact]
    public void CSharpExpressionGivesItsValue()
    {
        Assert.Equal(14, Evaluador.evalCS("2 + 3 * 4"));
        Assert.Equal(4.0, Evaluador.evalCS("Math.Sqrt(16)"));
    }

    [Fact]
    public void VisualBasicExpressionGivesItsValue()
    {
        Assert.Equal(8.0, Evaluador.evalVB("2 ^ 3"));
        Assert.Equal(5, Evaluador.evalVB("IIf(1 > 0, 5, 6)"));
    }

    [Fact]
    public void ExpressionThatDoesNotCompileThrowsWithTheCompilerErrors()
    {
        var cs = Assert.Throws<Exception>(() => Evaluador.evalCS("1 +"));
        Assert.StartsWith("La compilación ha producido los siguientes errores:\n", cs.Message);
        Assert.True(cs.Message.Length > "La compilación ha producido los siguientes errores:\n".Length);
        var vb = Assert.Throws<Exception>(() => Evaluador.evalVB("1 +"));
        Assert.StartsWith("La compilación ha producido los siguientes errores:\n", vb.Message);
    }

    [Fact]
    public void EmptyExpressionGivesNull()
    {
        Assert.Null(Evaluador.evalCS("  "));
        Assert.Null(Evaluador.evalVB(""));
    }
}
