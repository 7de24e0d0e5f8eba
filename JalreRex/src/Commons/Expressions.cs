using USP.Express.Pro;

namespace JalreRex.Commons.Services.Expressions
{
    /// <summary>The formula parser of the cost formulas (CostoMonedaNacional, Indice1... as variables).</summary>
    public class ParserOpus : Parser
    {
    }
}
