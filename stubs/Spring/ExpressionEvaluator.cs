// Stands in for Spring.NET's Spring.Expressions.ExpressionEvaluator (not served). Evaluates an expression against a
// root object (its public properties are names in the expression) and named variables (written "#name", as in
// Spring's expression language, or plain "name"). Like Spring, numbers of different kinds mix in arithmetic: real
// numbers (literals and values) are taken as decimal. The evaluation is handed on to DynamicExpresso (served package).
using System;
using System.Collections;
using System.Text.RegularExpressions;
using DynamicExpresso;

namespace Spring.Expressions
{
    public static class ExpressionEvaluator
    {
        public static object GetValue(object root, string expression)
        {
            return GetValue(root, expression, null);
        }

        public static object GetValue(object root, string expression, IDictionary variables)
        {
            var interpreter = new Interpreter();
            if (root != null)
            {
                foreach (var property in root.GetType().GetProperties())
                {
                    if (property.GetIndexParameters().Length == 0)
                        SetVariable(interpreter, property.Name, property.GetValue(root));
                }
            }
            if (variables != null)
            {
                foreach (DictionaryEntry variable in variables)
                    SetVariable(interpreter, (string)variable.Key, variable.Value);
            }
            string texto = Regex.Replace(expression, @"#(?=[A-Za-z_])", "");
            texto = Regex.Replace(texto, @"(?<![\w.])\d+\.\d+(?![\w.])", "$0m");
            return interpreter.Eval(texto);
        }

        private static void SetVariable(Interpreter interpreter, string name, object value)
        {
            if (value is double || value is float)
                value = Convert.ToDecimal(value);
            interpreter.SetVariable(name, value, value?.GetType() ?? typeof(object));
        }
    }
}
