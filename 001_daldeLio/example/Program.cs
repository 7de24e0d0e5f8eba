using System;
using daldeLio;

// Evaluates the expressions given on the command line, as a caller of Evaluador would.
class Program
{
    static void Main(string[] args)
    {
        Console.WriteLine("C#: 2 + 3 * 4 = {0}", Evaluador.evalCS("2 + 3 * 4"));
        Console.WriteLine("VB: 2 ^ 10 = {0}", Evaluador.evalVB("2 ^ 10"));
        foreach (string expresion in args)
            Console.WriteLine("{0} = {1}", expresion, Evaluador.evalCS(expresion));
    }
}
