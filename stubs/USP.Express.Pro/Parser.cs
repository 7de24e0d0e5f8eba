// Stands in for USP.Express.Pro's formula parser (not served): a parser with declared variables turns a formula
// into an ExpressionTree that is evaluated with one value per variable, in the order the variables were added.
// The parsing and evaluation are handed on to DynamicExpresso (served package).
using System;
using System.Collections.Generic;
using System.Linq;
using DynamicExpresso;

namespace USP.Express.Pro
{
    public class Variable
    {
        public Variable(string name, Type type)
        {
            Name = name;
            Type = type;
        }

        public string Name { get; }
        public Type Type { get; }
    }

    public class Parser
    {
        public List<Variable> Variables { get; } = new List<Variable>();

        /// <summary>Hook for subclasses that add functions or constants to the interpreter.</summary>
        protected virtual Interpreter CreateInterpreter()
        {
            return new Interpreter();
        }

        public ExpressionTree Parse(string expression)
        {
            var parameters = Variables.Select(v => new Parameter(v.Name, v.Type)).ToArray();
            return new ExpressionTree(CreateInterpreter().Parse(expression, parameters));
        }
    }

    public class ExpressionTree
    {
        private readonly Lambda lambda;

        internal ExpressionTree(Lambda lambda)
        {
            this.lambda = lambda;
        }

        public object Evaluate(object[] values)
        {
            return lambda.Invoke(values);
        }
    }
}

namespace USP.Express.Pro.Exceptions
{
    public class InvalidArgumentException : ArgumentException
    {
        public InvalidArgumentException() : base("Número de argumentos inválido") { }
    }
}
