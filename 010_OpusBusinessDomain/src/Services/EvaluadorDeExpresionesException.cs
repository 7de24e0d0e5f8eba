/*
 * Declares a plain Exception subclass that callers can catch on its own; its constructors only
 * pass the message and inner exception to the base.
 */
namespace Opus.BusinessDomain.Services
{
    using System;

    public class EvaluadorDeExpresionesException : Exception
    {
        public EvaluadorDeExpresionesException() { }
        public EvaluadorDeExpresionesException(string message) : base(message) { }
        public EvaluadorDeExpresionesException(string message, Exception innerException) : base(message, innerException) { }
    }
}
