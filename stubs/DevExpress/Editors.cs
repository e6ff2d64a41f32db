// Stands in for the commercial DevExpress WinForms controls: the XtraEditors controls, editor
// buttons and repository items the program uses, built on System.Windows.Forms. The full type
// names are kept because the control translator compares them.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Ellipsis, Combo }
    public enum BorderStyles { Default, Simple }

    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; }
    }

    /// <summary>The pressed button of a ButtonEdit.</summary>
    public class ButtonPressedEventArgs : System.EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }

    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public class ComboBoxItemCollection : ObservableCollection<object>
    {
        public void AddRange(IEnumerable<object> items) { foreach (var item in items) Add(item); }
    }

    public class LookUpColumnInfo
    {
        /// <summary>
        /// The field name is dropped here; DevExpress's LookUpColumnInfo keeps it as its FieldName.
        /// </summary>
        public LookUpColumnInfo(string fieldName, string caption) { Caption = caption; }
        /// <summary>
        /// Width, format, visibility, alignment, sort order and sorting permission are all ignored
        /// in this stub; only the caption is kept.
        /// </summary>
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString,
            bool visible, HorzAlignment alignment, ColumnSortOrder sortOrder, DefaultBoolean allowSort) : this(fieldName, caption) { }
        public string Caption { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component, ISupportInitialize
    {
        public string Name { get; set; }
        public void BeginInit() { }
        public virtual void EndInit() { }
    }

    public class RepositoryItemButtonEdit : RepositoryItem
    {
        internal ButtonEdit Owner;
        public bool AutoHeight { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public List<EditorButton> Buttons { get; } = new List<EditorButton>();
        /// <summary>
        /// The buttons are only rebuilt when EndInit runs, and only for a repository item that
        /// belongs to a ButtonEdit. DevExpress updates the editor as its Buttons collection
        /// changes.
        /// </summary>
        public override void EndInit() => Owner?.ShowButtons();
    }

    public class RepositoryItemLookUpEdit : RepositoryItemButtonEdit
    {
        public List<LookUpColumnInfo> Columns { get; } = new List<LookUpColumnInfo>();
        public bool ShowFooter { get; set; }
        public bool ShowHeader { get; set; }
    }

    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        internal CheckEdit Owner;
        /// <summary>
        /// The caption is the owning CheckEdit's text, so a RepositoryItemCheckEdit not made by a
        /// CheckEdit throws here. DevExpress's repository item holds its own caption.
        /// </summary>
        public string Caption { get => Owner.Text; set => Owner.Text = value; }
    }
}

namespace DevExpress.XtraEditors
{
    /// <summary>The text part of an editor; the control translator leaves it alone by its name.</summary>
    internal class TextBoxMaskBox : TextBox { }

    /// <summary>A text box with the buttons of Properties.Buttons at its right.</summary>
    public class ButtonEdit : Control
    {
        private readonly TextBoxMaskBox _box = new TextBoxMaskBox { Dock = DockStyle.Fill };
        private readonly List<Button> _buttons = new List<Button>();

        public ButtonEdit()
        {
            Properties = new RepositoryItemButtonEdit { Owner = this };
            Controls.Add(_box);
            _box.TextChanged += (s, e) => OnTextChanged(e);
        }

        public RepositoryItemButtonEdit Properties { get; }

        /// <summary>Raised when one of the buttons is clicked.</summary>
        public event ButtonPressedEventHandler ButtonClick;

        public override string Text { get => _box.Text; set => _box.Text = value; }

        internal void ShowButtons()
        {
            foreach (var button in _buttons) { Controls.Remove(button); button.Dispose(); }
            _buttons.Clear();
            foreach (var editorButton in Properties.Buttons)
            {
                var caption = editorButton.Kind == ButtonPredefines.Combo ? "v" : "...";
                var button = new Button { Dock = DockStyle.Right, Width = 22 };
                button.Click += (s, e) => ButtonClick?.Invoke(this, new ButtonPressedEventArgs(editorButton));
                // drawn here, as Mono clips a button's own text at an editor's height
                button.Paint += (s, e) => TextRenderer.DrawText(e.Graphics, caption, button.Font, button.ClientRectangle,
                    button.ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                _buttons.Add(button);
                Controls.Add(button);
            }
            _box.BringToFront(); // docked last, so it fills what the buttons leave
        }
    }

    public class SimpleButton : Button
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public string ToolTip { get; set; }
    }

    /// <summary>A button whose arrow part at the right opens its PopupMenu; the rest raises Click.</summary>
    public class DropDownButton : Button
    {
        private const int ArrowWidth = 16;
        private int _pressedX;

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public PopupMenu DropDownControl { get; set; }

        protected override void OnMouseDown(MouseEventArgs e) { _pressedX = e.X; base.OnMouseDown(e); }

        protected override void OnClick(System.EventArgs e)
        {
            if (DropDownControl != null && _pressedX >= Width - ArrowWidth)
                DropDownControl.ShowPopup(this, new Point(0, Height));
            else
                base.OnClick(e);
            _pressedX = 0;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int x = Width - ArrowWidth / 2, y = Height / 2;
            e.Graphics.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x - 4, y - 2), new Point(x + 4, y - 2), new Point(x, y + 2) });
        }
    }

    public class CheckEdit : CheckBox
    {
        public CheckEdit() { Properties = new RepositoryItemCheckEdit { Owner = this }; }
        public RepositoryItemCheckEdit Properties { get; }
        public string ToolTip { get; set; }
    }

    /// <summary>A list box that also follows a DataSource raising CollectionChanged.</summary>
    public class ListBoxControl : ListBox, ISupportInitialize
    {
        private INotifyCollectionChanged _observed;

        protected override void OnDataSourceChanged(System.EventArgs e)
        {
            base.OnDataSourceChanged(e);
            if (_observed != null) _observed.CollectionChanged -= DataSourceCollectionChanged;
            _observed = DataSource as INotifyCollectionChanged;
            if (_observed != null) _observed.CollectionChanged += DataSourceCollectionChanged;
        }

        private void DataSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) =>
            (BindingContext?[DataSource] as CurrencyManager)?.Refresh();

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class LabelControl : Label { }

    public static class XtraMessageBox
    {
        /// <summary>
        /// Shows the standard WinForms message box, not DevExpress's skinned one.
        /// </summary>
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) =>
            MessageBox.Show(text, caption, buttons, icon);
    }
}
