namespace Lordalia.E3.Utilities.AttributeDefinition
{
    /// <summary>
    /// Determines which format the <see cref="AttributeDefinition.Format"/> has
    /// </summary>
    public enum FormatTypes
    {
        /// <summary>
        /// Indicates that <see cref="AttributeDefinition.Format"/> uses a custom format
        /// </summary>
        Custom = 0,
        /// <summary>
        /// Indicates that <see cref="AttributeDefinition.Format"/> shows the attribute value
        /// </summary>
        Value = 1,
        /// <summary>
        /// Indicates that <see cref="AttributeDefinition.Format"/> shows the attribute name and value
        /// </summary>
        ValueName = 2
    }
}
