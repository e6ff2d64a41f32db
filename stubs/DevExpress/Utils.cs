// Stands in for the commercial DevExpress WinForms controls: the option enums and the appearance
// and image holders that the designers set. They only hold the values set.
using System.Drawing;

namespace DevExpress.Utils
{
    public enum WordWrap { Default, NoWrap }
    public enum HorzAlignment { Default, Near }
    public enum FormatType { None }
    public enum DefaultBoolean { Default }

    public class AppearanceOptions
    {
        public bool UseTextOptions { get; set; }
        public bool UseBackColor { get; set; }
    }

    public class TextOptions
    {
        public WordWrap WordWrap { get; set; }
        public HorzAlignment HAlignment { get; set; }
    }

    public class AppearanceObject
    {
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
    }

    public class ImageOptions
    {
        public Image Image { get; set; }
    }
}

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None }
}
