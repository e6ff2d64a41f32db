namespace Lordalia.E3.Utilities.AttributeDefinition
{
    /// <summary>
    /// An objects which the attribute is valid for
    /// </summary>
    public enum Owner
    {
        /// <summary>
        /// These numbers are written as the "Owner" value and parsed back, so renumbering changes
        /// what the stored definitions mean.
        /// </summary>
        BlockConnector = 1,
        BlockDevice = 2,
        BlockPin = 3,
        Bundle = 4,
        Cable = 5,
        CableCore = 6,
        CableCoreEnd = 7,
        CableEnd = 8,
        CableType = 9,
        CableTypeEnd = 10,
        Component = 11,
        ComponentPin = 12,
        Connector = 13,
        ConnectorPin = 14,
        CoreType = 15,
        CoreTypeEnd = 16,
        DatabaseSymbol = 17,
        Device = 18,
        DevicePin = 19,
        Dimension = 20,
        FieldSymbol = 21,
        FunctionalPort = 22,
        FunctionalUnit = 23,
        Graphic = 24,
        Group = 25,
        HoseTube = 26,
        HoseTubeEnd = 27,
        HoseTubeInside = 28,
        HoseTubeInsideEnd = 29,
        HoseTubeInsideType = 30,
        HoseTubeInsideTypeEnd = 31,
        HoseTubeType = 32,
        HoseTubeTypeEnd = 33,
        Model = 34,
        Module = 35,
        Net = 36,
        NetNode = 37,
        NetSegment = 38,
        Project = 39,
        Sheet = 40,
        SheetDatabase = 41,
        Signal = 42,
        SignalClass = 43,
        StructureNode = 44,
        Symbol = 45,
        Text = 46,
        VariantOptions = 47
    }

    /// <summary>
    /// The attribute value type
    /// </summary>
    public enum ValueType
    {
        /// <summary>
        /// The numeric code is what ToE3AttributeDefinition writes for "Type". A YesNo default
        /// value is expected to be 0 or 1.
        /// </summary>
        Integer = 1,
        Real = 2,
        LinearMeasure = 3,
        String = 4,
        YesNo = 5
    }

    /// <summary>
    /// Unique value scope for the attribute
    /// </summary>
    public enum UniqueValue
    {
        /// <summary>
        /// Zero is the default for the UniqueValue property, so a new definition is not unique
        /// unless this is set.
        /// </summary>
        NotUnique = 0,
        Object = 1,
        Project = 2,
        Assignment = 3,
        Location = 4,
        AssignmentAndLocation = 5
    }

    /// <summary>
    /// When the attribute should be shown in CAD-boards
    /// </summary>
    public enum Visible
    {
        /// <summary>
        /// The property defaults to All, so the attribute is shown unless it is set to None.
        /// </summary>
        None = 0,
        All = 1
    }

    /// <summary>
    /// The text ratio in CAD-boards
    /// </summary>
    public enum Ratio
    {
        /// <summary>
        /// The property defaults to Normal, and the numeric code is written to the "Ratio" row.
        /// </summary>
        Normal = 1,
        Narrow = 2,
        Wide = 3
    }

    /// <summary>
    /// Determines the text allignment in CAD-boards
    /// </summary>
    public enum Direction
    {
        /// <summary>
        /// The property defaults to LeftAligned, and the numeric code is written to the "Direction"
        /// row.
        /// </summary>
        LeftAligned = 1,
        Centered = 2,
        RightAligned = 3
    }
}
