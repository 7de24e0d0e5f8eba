/*
 * Custom exception carrying a message and, optionally, the exception that caused it.
 */
using System;

namespace Opus.BusinessDomain.Presupuesto.Sobrecostos
{
    public class SobrecostosException: Exception
    {
        public SobrecostosException(string message) : base(message)
        {

        }

        /// <summary>
        /// The cause becomes InnerException, so its original stack trace stays available.
        /// </summary>
        public SobrecostosException(string message, Exception inner) : base(message, inner)
        {

        }
    }
}
