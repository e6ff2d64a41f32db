/*
 * Checks that an AttributeDefinition survives conversion to the E3 form and back, and that a
 * Format which does not fit its FormatType is rejected when converted. The round trip sets every
 * listed property to a value other than a plain default, so each one is checked for being carried.
 */
using Lordalia.E3.Utilities.AttributeDefinition;
using Lordalia.E3.Utilities.AttributeDefinition.Exceptions;
using Xunit;
using Def = Lordalia.E3.Utilities.AttributeDefinition.AttributeDefinition;

public class AttributeDefinitionTests
{
    [Fact]
    public void ToE3ThenFromE3_GivesTheSameDefinition()
    {
        var definition = new Def(new[] { Owner.Device, Owner.Cable }, ValueType.Real)
        {
            SingleInstance = true, UniqueValue = UniqueValue.Project, DefaultValue = "2.5",
            Format = "<name>: <value>", FormatType = FormatTypes.Custom, Size = 3.5, PosX = -1.25,
            PosY = 4, Ratio = Ratio.Wide, Direction = Direction.Centered, Level = 7, Visible = Visible.None,
        };

        // Every property set above must come back equal. The owners are compared as an ordered
        // array, so the conversion must also keep their order.
        var back = Def.FromE3AttributeDefinition(definition.ToE3AttributeDefinition());

        Assert.Equal(new[] { Owner.Device, Owner.Cable }, back.Owners.ToArray());
        Assert.Equal(ValueType.Real, back.ValueType);
        Assert.True(back.SingleInstance);
        Assert.Equal(UniqueValue.Project, back.UniqueValue);
        Assert.Equal("2.5", back.DefaultValue);
        Assert.Equal("<name>: <value>", back.Format);
        Assert.Equal(FormatTypes.Custom, back.FormatType);
        Assert.Equal(3.5, back.Size);
        Assert.Equal(-1.25, back.PosX);
        Assert.Equal(4, back.PosY);
        Assert.Equal(Ratio.Wide, back.Ratio);
        Assert.Equal(Direction.Centered, back.Direction);
        Assert.Equal(7, back.Level);
        Assert.Equal(Visible.None, back.Visible);
    }

    /// <summary>
    /// Setting the mismatched Format and FormatType happens outside Assert.Throws, so the check
    /// must happen in ToE3AttributeDefinition and not in the setters.
    /// </summary>
    [Theory]
    [InlineData("2", FormatTypes.Value)]
    [InlineData("1", FormatTypes.ValueName)]
    public void ToE3_ThrowsWhenFormatDoesNotFitFormatType(string format, FormatTypes formatType)
    {
        var definition = new Def(new[] { Owner.Device }, ValueType.String) { Format = format, FormatType = formatType };
        Assert.Throws<InvalidFormatException>(() => definition.ToE3AttributeDefinition());
    }
}
