using System;

namespace Lordalia.E3.Utilities.AttributeDefinition.Exceptions
{
    /// <summary>
    /// Thrown when an attribute definition's Format does not fit its FormatType.
    /// </summary>
    public class InvalidFormatException : Exception
    {
        public InvalidFormatException(string message) : base(message)
        {
        }
    }
}
