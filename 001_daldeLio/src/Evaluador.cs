/*
 * Evaluates one expression string at run time by wrapping it in a generated class, compiling that
 * source in memory with the CodeDOM compiler for C# or Visual Basic, and calling the generated
 * method through reflection. Both methods follow the same order: return null on blank input, set
 * compiler parameters, build the source text, compile, throw if there are errors, then create an
 * instance and invoke it. The class and method names written into the source must match the
 * strings later passed to CreateInstance and GetMethod. Each non-blank call compiles a new
 * assembly.
 */
using System;
using System.CodeDom.Compiler;
using System.Text;
using System.Reflection;

using Microsoft.CSharp;
using Microsoft.VisualBasic;

namespace daldeLio
{
    public class Evaluador
    {
        public static object evalCS(string Expresion)
        {
            // Whitespace-only input returns null without compiling, while a null argument throws
            // on Trim.
            if (Expresion.Trim()=="")
                return null;

            ICodeCompiler compilador = new CSharpCodeProvider().CreateCompiler();
            CompilerParameters parametros = new CompilerParameters();

            parametros.ReferencedAssemblies.Add("System.dll");
            parametros.GenerateExecutable = false;
            // Keeping the assembly in memory lets CompiledAssembly be used directly afterwards.
            parametros.GenerateInMemory = true;

            StringBuilder sb = new StringBuilder();
            sb.Append("using System;\n" );
            sb.Append( "namespace daldeLio {\n" );
            sb.Append( "  public class ClaseComodin {\n" );
            sb.Append( "  public object MetodoComodin() {\n" );
              // The expression is inserted verbatim as the return value, so "2+3" becomes "return
              // (2+3);" and the int 5 comes back boxed as object.
              sb.AppendFormat( "return ({0}); ", Expresion );
              sb.Append( "}\n" );
            sb.Append( "}\n" );
            sb.Append( "}" );

            CompilerResults resultado = compilador.CompileAssemblyFromSource( parametros, sb.ToString() );

            if ( resultado.Errors.HasErrors ) 
            {
                StringBuilder errores = new StringBuilder();
                errores.Append("La compilación ha producido los siguientes errores:\n");
                // Every entry in Errors is listed in the message, warnings included, though only
                // real errors trigger the throw.
                foreach ( CompilerError error in resultado.Errors )
                    errores.AppendFormat( "{0}\n", error.ErrorText);
                throw new Exception( errores.ToString() );
            }
            // This full name must match the namespace and class emitted in the source above.
            Object evaluadorObj = resultado.CompiledAssembly.CreateInstance("daldeLio.ClaseComodin");
            // An exception raised by the expression itself reaches the caller wrapped in a
            // TargetInvocationException from Invoke.
            return evaluadorObj.GetType().GetMethod( "MetodoComodin" ).Invoke(evaluadorObj,null);
        }
        public static object evalVB(string Expresion)
        {
            if (Expresion.Trim()=="")
                return null;

            ICodeCompiler compilador = new VBCodeProvider().CreateCompiler();
            CompilerParameters parametros = new CompilerParameters();

            parametros.ReferencedAssemblies.Add("System.dll");
            // This reference backs the Imports Microsoft.VisualBasic line, so expressions can call
            // its functions.
            parametros.ReferencedAssemblies.Add("Microsoft.VisualBasic.dll");
            parametros.GenerateExecutable = false;
            parametros.GenerateInMemory = true;

            StringBuilder sb = new StringBuilder();
            sb.Append( "Imports System\n" );
            sb.Append( "Imports Microsoft.VisualBasic\n" );
            sb.Append( "Namespace daldeLio\n" );
            sb.Append( "  Public Class ClaseComodin\n" );
            sb.Append( "  Public Function MetodoComodin() As object\n" );
              // The trailing newline ends the Return statement, because VB statements are
              // terminated by line breaks.
              sb.AppendFormat( "Return ({0})\n", Expresion );
              sb.Append( "End Function\n" );
            sb.Append( "End Class\n" );
            sb.Append( "End Namespace" );

            CompilerResults resultado = compilador.CompileAssemblyFromSource( parametros, sb.ToString() );

            if ( resultado.Errors.HasErrors ) 
            {
                StringBuilder errores = new StringBuilder();
                errores.Append("La compilación ha producido los siguientes errores:\n");
                foreach ( CompilerError error in resultado.Errors )
                    errores.AppendFormat( "{0}\n", error.ErrorText);
                throw new Exception( errores.ToString() );
            }
            Object evaluadorObj = resultado.CompiledAssembly.CreateInstance("daldeLio.ClaseComodin");
            return evaluadorObj.GetType().GetMethod( "MetodoComodin" ).Invoke(evaluadorObj,null);
        }
    }
}
