using System;
using System.Collections.Generic;
using System.Globalization;
using Lordalia.E3.Utilities.AttributeDefinition.Exceptions;

namespace Lordalia.E3.Utilities.AttributeDefinition
{
    /// <summary>
    /// E3.<see cref="Lordalia.E3.Lib.IAttributeDefinition"/> as a POCO
    /// </summary>
    public class AttributeDefinition
    {
        private const string OwnerString = "Owner";
        private const string TypeString = "Type";
        private const string SingleInstanceString = "Single instance";
        private const string UniqueValueString = "Unique value";
        private const string MustExistString = "Must exist";
        private const string ChangeableByScriptOnlyString = "Changeable by script only";
        private const string DefaultValueString = "Default value";
        private const string ListOfValuesString = "List of values";
        private const string ChangeableWhenOwnerIsLockedString = "Changeable when owner is locked";
        private const string AllowChangeOfLockBehaviourString = "Allow change of lock behaviour";
        private const string FormatString = "Format";
        private const string ColourString = "Colour";
        private const string SizeString = "Size";
        private const string PosXString = "Pos x";
        private const string PosYString = "Pos y";
        private const string RatioString = "Ratio";
        private const string DirectionString = "Direction";
        private const string LevelString = "Level";
        private const string VisibleString = "Visible";

        /// <summary>
        /// Defines what the attribute is intended for.
        /// At least one Owner type must be defined
        /// </summary>
        public List<Owner> Owners { get; }

        /// <summary>
        /// The type of the attribute
        /// </summary>
        public ValueType ValueType { get; set; }

        /// <summary>
        /// If true only one instance of the attribute can be added to an item
        /// </summary>
        public bool SingleInstance { get; set; }

        /// <summary>
        /// Determines whether or not the attribute value must be unique across all items of the selected owner type
        /// </summary>
        public UniqueValue UniqueValue { get; set; }

        /// <summary>
        /// If true the attribute must always exist in an item
        /// </summary>
        public bool MustExist { get; set; }

        /// <summary>
        /// If true the attribute can only be changed by scripts
        /// </summary>
        public bool ChangeableByScriptOnly { get; set; }

        /// <summary>
        /// The default value of the attribute.
        /// If Type is set to YesNo the allowed value are 0 or 1
        /// </summary>
        public string DefaultValue { get; set; } = string.Empty;

        /// <summary>
        /// A list of allowed values.
        /// Values are separated by comma
        /// </summary>
        public string ListOfValues { get; set; } = string.Empty;

        /// <summary>
        /// If true the attribute can be changed while the owner is locked
        /// </summary>
        public bool ChangeableWhenOwnerIsLocked { get; set; }

        /// <summary>
        /// If true the lock behaviour can be changed in "Properties"-dialogue
        /// </summary>
        public bool AllowChangeOfLockBehaviour { get; set; }

        /// <summary>
        /// Format of the attribute text. Only applies when in Lists and CAD-boards
        /// </summary>
        public string Format { get; set; } = "1";

        /// <summary>
        /// Type of the format code that can be set in <see cref="Format"/>
        /// </summary>
        public FormatTypes FormatType { get; set; } = FormatTypes.Value;

        /// <summary>
        /// Colour of the attribute in CAD-boards
        /// </summary>
        public int Colour { get; set; }

        /// <summary>
        /// Size of the attribute in CAD-boards
        /// </summary>
        public double Size { get; set; } = 25;

        /// <summary>
        /// X Position of attribute relative to Owner (center)
        /// </summary>
        public double PosX { get; set; }

        /// <summary>
        /// Y Position of attribute relative to Owner (center)
        /// </summary>
        public double PosY { get; set; }

        /// <summary>
        /// Ratio of the attribute in CAD-boards
        /// </summary>
        public Ratio Ratio { get; set; } = Ratio.Normal;

        /// <summary>
        /// Direction of the attribute in CAD-boards
        /// </summary>
        public Direction Direction { get; set; } = Direction.LeftAligned;

        /// <summary>
        /// Level of the attribute in CAD-boards
        /// </summary>
        public int Level { get; set; } = 1;

        /// <summary>
        /// Visibility of the attribte in CAD-boards
        /// </summary>
        public Visible Visible { get; set; } = Visible.All;

        /// <summary>
        /// Owners starts empty here, so an input array with no "Owner" rows produces a definition
        /// with no owners.
        /// </summary>
        private AttributeDefinition()
        {
            Owners = new List<Owner>();
        }

        /// <summary>
        /// Constructs a <see cref="AttributeDefinition"/> with the mandatory parameters
        /// </summary>
        /// <param name="owners">Owners of the attribute</param>
        /// <param name="valueType">The value type of the attribute</param>
        public AttributeDefinition(Owner[] owners, ValueType valueType) : this()
        {
            // A null owners array throws. Duplicate owners are kept and each is written as its own
            // "Owner" row.
            Owners.AddRange(owners);
            ValueType = valueType;
        }

        /// <summary>
        /// Converts the <see cref="AttributeDefinition"/> to an in E3.series format
        /// </summary>
        /// <returns>Two dimensional object-array which are used in "InstallAttrDefn..." methods</returns>
        /// <seealso cref="FromE3AttributeDefinition"/>
        public object ToE3AttributeDefinition()
        {
            // Row 0 and column 0 are left empty, so keys sit in column 1 and values in column 2.
            // Rows 1 to 18 hold the fixed properties and one "Owner" row per owner follows. For
            // example, two owners give 21 rows, with the owners in rows 19 and 20.
            var output = new object[19 + Owners.Count, 3];

            output[1, 1] = TypeString;
            output[1, 2] = ((int)ValueType).ToString();

            output[2, 1] = SingleInstanceString;
            output[2, 2] = SingleInstance ? "1" : "0";

            output[3, 1] = UniqueValueString;
            output[3, 2] = ((int)UniqueValue).ToString();

            output[4, 1] = MustExistString;
            output[4, 2] = MustExist ? "1" : "0";

            output[5, 1] = ChangeableByScriptOnlyString;
            output[5, 2] = ChangeableByScriptOnly ? "1" : "0";

            output[6, 1] = DefaultValueString;
            output[6, 2] = DefaultValue;

            output[7, 1] = ListOfValuesString;
            output[7, 2] = ListOfValues;

            output[8, 1] = ChangeableWhenOwnerIsLockedString;
            output[8, 2] = ChangeableWhenOwnerIsLocked ? "1" : "0";

            output[9, 1] = AllowChangeOfLockBehaviourString;
            output[9, 2] = AllowChangeOfLockBehaviour ? "1" : "0";

            output[10, 1] = FormatString;
            // Format and FormatType must agree. "1" passes only with FormatType Value, "2" only
            // with ValueName, and any text passes with Custom. So Format "2" with the default
            // FormatType Value throws.
            if (Format == ((int)FormatTypes.Value).ToString() && FormatType == FormatTypes.Value)
            {
                output[10, 2] = Format;
            }
            else if (Format == ((int)FormatTypes.ValueName).ToString() && FormatType == FormatTypes.ValueName)
            {
                output[10, 2] = Format;
            }
            else if (FormatType == FormatTypes.Custom)
            {
                output[10, 2] = Format;
            }
            else
            {
                // This also throws when Format is "1" but FormatType is ValueName, because both
                // checks compare the code and the type.
                throw new InvalidFormatException($"Format with value '{Format}' and {nameof(FormatType)} with value '{FormatType}' is not supported!");
            }

            output[11, 1] = ColourString;
            output[11, 2] = Colour.ToString();

            output[12, 1] = SizeString;
            // The invariant culture writes a '.' decimal separator on every machine.
            // FromE3AttributeDefinition reads it back with the same culture.
            output[12, 2] = Size.ToString(CultureInfo.InvariantCulture);

            output[13, 1] = PosXString;
            output[13, 2] = PosX.ToString(CultureInfo.InvariantCulture);

            output[14, 1] = PosYString;
            output[14, 2] = PosY.ToString(CultureInfo.InvariantCulture);

            output[15, 1] = RatioString;
            output[15, 2] = ((int)Ratio).ToString();

            output[16, 1] = DirectionString;
            output[16, 2] = ((int)Direction).ToString();

            output[17, 1] = LevelString;
            output[17, 2] = Level.ToString();

            output[18, 1] = VisibleString;
            output[18, 2] = ((int)Visible).ToString();

            // Owner rows start right after the 18 fixed rows, and the array was sized to fit
            // exactly that many.
            int row = 19;
            foreach (var owner in Owners)
            {
                output[row, 1] = OwnerString;
                output[row, 2] = ((int)owner).ToString();
                row++;
            }

            return output;
        }

        /// <summary>
        /// Convert an in E3.series format of an attribute to <see cref="AttributeDefinition"/>
        /// </summary>
        /// <param name="attributeDefinitionObject">Two dimensional object-array in the form of "Property", "Value"</param>
        /// <returns>The <see cref="AttributeDefinition"/> that was created represented by the input parameters</returns>
        public static AttributeDefinition FromE3AttributeDefinition(object attributeDefinitionObject)
        {
            // Any input that is not a two-dimensional object array throws InvalidCastException.
            var attributeDefinitionArray = (object[,])attributeDefinitionObject;
            var output = new AttributeDefinition();

            // Row 0 is skipped to match the layout written by ToE3AttributeDefinition. Properties
            // missing from the array keep the defaults set in the property initializers.
            for (int i = 1; i < attributeDefinitionArray.GetLength(0); i++)
            {
                // A null key throws NullReferenceException. A value that is not a string throws
                // InvalidCastException.
                string key = attributeDefinitionArray[i, 1].ToString();
                string value = (string)attributeDefinitionArray[i, 2];

                // Keys must match the constants exactly, including case and spaces. Unknown keys
                // fall to default and are ignored.
                switch (key)
                {
                    case OwnerString:
                        // Enum.Parse accepts both the numeric code and the member name. Each
                        // "Owner" row adds one entry, so repeated rows give repeated owners.
                        output.Owners.Add((Owner)Enum.Parse(typeof(Owner), value));
                        break;
                    case TypeString:
                        output.ValueType = (ValueType)Enum.Parse(typeof(ValueType), value);
                        break;
                    case SingleInstanceString:
                        // Any integer other than 1 gives false. Non-numeric or null text throws.
                        output.SingleInstance = int.Parse(value) == 1;
                        break;
                    case UniqueValueString:
                        output.UniqueValue = (UniqueValue)Enum.Parse(typeof(UniqueValue), value);
                        break;
                    case MustExistString:
                        output.MustExist = int.Parse(value) == 1;
                        break;
                    case ChangeableByScriptOnlyString:
                        output.ChangeableByScriptOnly = int.Parse(value) == 1;
                        break;
                    case DefaultValueString:
                        output.DefaultValue = value;
                        break;
                    case ListOfValuesString:
                        output.ListOfValues = value;
                        break;
                    case ChangeableWhenOwnerIsLockedString:
                        output.ChangeableWhenOwnerIsLocked = int.Parse(value) == 1;
                        break;
                    case AllowChangeOfLockBehaviourString:
                        output.AllowChangeOfLockBehaviour = int.Parse(value) == 1;
                        break;
                    case FormatString:
                        output.Format = value;
                        // "1" maps to Value and "2" to ValueName. Text that is not a FormatTypes
                        // name or defined number becomes Custom, and "0" also yields Custom.
                        output.FormatType = Enum.TryParse(value, out FormatTypes formatType) && Enum.IsDefined(typeof(FormatTypes), formatType) ? formatType : FormatTypes.Custom;
                        break;
                    case ColourString:
                        output.Colour = int.Parse(value);
                        break;
                    case SizeString:
                        // Size is parsed without AllowLeadingSign, so a negative size throws, and
                        // thousands separators or exponents also throw.
                        output.Size = double.Parse(value, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture);
                        break;
                    case PosXString:
                        // Positions may be negative relative to the owner, so a leading sign is
                        // allowed here, unlike Size.
                        output.PosX = double.Parse(value, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture);
                        break;
                    case PosYString:
                        output.PosY = double.Parse(value, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture);
                        break;
                    case RatioString:
                        output.Ratio = (Ratio)Enum.Parse(typeof(Ratio), value);
                        break;
                    case DirectionString:
                        output.Direction = (Direction)Enum.Parse(typeof(Direction), value);
                        break;
                    case LevelString:
                        output.Level = int.Parse(value);
                        break;
                    case VisibleString:
                        output.Visible = (Visible)Enum.Parse(typeof(Visible), value);
                        break;
                    default:
                        break;
                }
            }

            // The result is not validated. Owners may be empty and enum values may be undefined
            // numbers.
            return output;
        }
    }
}
