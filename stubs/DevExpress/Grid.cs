// Stands in for the commercial DevExpress WinForms controls: the XtraGrid grid control, its grid
// view and columns, shown and edited through a DataGridView. The full type names are kept because
// the control translator compares them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.LookAndFeel
{
    public class UserLookAndFeel
    {
        public string SkinName { get; set; }
        public bool UseDefaultLookAndFeel { get; set; }
    }
}

namespace DevExpress.XtraGrid
{
    public class EmbeddedNavigator
    {
        public string TextStringFormat { get; set; }
    }

    /// <summary>
    /// Shows its DataSource (a DataTable or a list) with the columns of its MainView and writes each
    /// edited cell back; a row typed into the new-item row is added to the data source. The rows
    /// are copied into an unbound DataGridView, because Mono's bound DataGridView adds an empty
    /// row of its own when the new row is entered. A look-up or combo box ColumnEdit makes a
    /// drop-down column.
    /// </summary>
    public class GridControl : Control, ISupportInitialize
    {
        private readonly DataGridView _grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToDeleteRows = false };
        private readonly HashSet<RepositoryItemComboBox> _watched = new HashSet<RepositoryItemComboBox>();
        private object _dataSource;
        private IList _rows;
        private PropertyDescriptorCollection _fields;
        private BaseView _mainView;
        private bool _initializing, _copying;

        public GridControl()
        {
            Controls.Add(_grid);
            // Mono raises CellValueChanged before a cell of the new row holds its value, so the
            // value is written back once the grid is done.
            _grid.CellValueChanged += (s, e) => { if (!_copying && e.RowIndex >= 0 && IsHandleCreated) BeginInvoke((Action)(() => WriteBack(e.RowIndex))); };
        }

        public object DataSource { get => _dataSource; set { _dataSource = value; Bind(); } }
        public BaseView MainView { get => _mainView; set { _mainView = value; Bind(); } }
        public List<BaseView> ViewCollection { get; } = new List<BaseView>();
        public List<BaseView> Views => ViewCollection;
        public List<RepositoryItem> RepositoryItems { get; } = new List<RepositoryItem>();
        public EmbeddedNavigator EmbeddedNavigator { get; } = new EmbeddedNavigator();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool UseEmbeddedNavigator { get; set; }

        public void BeginInit() => _initializing = true;
        public void EndInit() { _initializing = false; Bind(); }

        /// <summary>Ends the cell edit in progress and writes the rows back.</summary>
        internal void CommitEdit()
        {
            _grid.EndEdit();
            for (int i = 0; i < _grid.Rows.Count; i++) WriteBack(i);
        }

        private GridView View => _mainView as GridView;

        private void Bind()
        {
            if (_initializing || View == null) return;
            if (_rows is IBindingList old) old.ListChanged -= SourceListChanged;
            _grid.Rows.Clear();
            _grid.Columns.Clear();
            _grid.AllowUserToAddRows = View.OptionsView.NewItemRowPosition == NewItemRowPosition.Bottom;
            _rows = _dataSource == null ? null : (IList)ListBindingHelper.GetList(_dataSource);
            if (_rows == null) return;
            _fields = ListBindingHelper.GetListItemProperties(_dataSource);
            if (View.Columns.Count == 0)
                foreach (PropertyDescriptor field in _fields) View.Columns.Add(new GridColumn { FieldName = field.Name, Caption = field.Name });
            foreach (var column in View.Columns)
            {
                var dropDown = column.ColumnEdit is RepositoryItemLookUpEdit || column.ColumnEdit is RepositoryItemComboBox;
                var shown = dropDown ? new DataGridViewComboBoxColumn() : (DataGridViewColumn)new DataGridViewTextBoxColumn();
                shown.HeaderText = string.IsNullOrEmpty(column.Caption) ? column.FieldName : column.Caption;
                shown.Visible = column.Visible;
                var type = Field(column)?.PropertyType;
                if (type != null) shown.ValueType = Nullable.GetUnderlyingType(type) ?? type; // the grid parses what is typed
                column.Shown = shown;
                _grid.Columns.Add(shown);
                if (column.ColumnEdit is RepositoryItemComboBox comboBox && _watched.Add(comboBox))
                    comboBox.Items.CollectionChanged += (s, e) => FillChoices();
            }
            if (_rows is IBindingList list) list.ListChanged += SourceListChanged;
            CopyRows();
        }

        private void SourceListChanged(object sender, ListChangedEventArgs e) { if (!_copying) CopyRows(); }

        private void CopyRows() => Copying(() =>
        {
            FillChoices();
            _grid.Rows.Clear();
            foreach (var item in _rows) _grid.Rows.Add(View.Columns.Select(column => Field(column)?.GetValue(item)).ToArray());
        });

        /// <summary>
        /// Writes a row's cells into its item; a row beyond the data source's items is first added
        /// to it, and then shows the item's values (its defaults among them).
        /// </summary>
        private void WriteBack(int rowIndex) => Copying(() =>
        {
            if (_rows == null || rowIndex >= _grid.Rows.Count || _grid.Rows[rowIndex].IsNewRow) return;
            var cells = _grid.Rows[rowIndex].Cells;
            var isNew = rowIndex >= _rows.Count;
            var item = isNew ? ((IBindingList)_rows).AddNew() : _rows[rowIndex];
            for (int i = 0; i < View.Columns.Count; i++)
            {
                var field = Field(View.Columns[i]);
                var value = cells[i].Value is DBNull ? null : cells[i].Value;
                if (field == null || field.IsReadOnly || (isNew && value == null)) continue;
                var type = Nullable.GetUnderlyingType(field.PropertyType) ?? field.PropertyType;
                if (value != null && !type.IsInstanceOfType(value)) value = field.Converter.ConvertFrom(value); // Mono's combo cell holds the text
                field.SetValue(item, value);
            }
            (item as IEditableObject)?.EndEdit();
            if (isNew) (_rows as ICancelAddNew)?.EndNew(_rows.IndexOf(item));
            for (int i = 0; i < View.Columns.Count; i++) cells[i].Value = Field(View.Columns[i])?.GetValue(item);
        });

        private PropertyDescriptor Field(GridColumn column) => _fields.Find(column.FieldName, false);

        private void Copying(Action action)
        {
            _copying = true;
            try { action(); } finally { _copying = false; }
        }

        /// <summary>
        /// A drop-down column offers its combo box items, an enum's members and the values in the data.
        /// </summary>
        private void FillChoices()
        {
            if (_rows == null) return;
            foreach (var column in View.Columns)
            {
                var field = Field(column);
                if (!(column.Shown is DataGridViewComboBoxColumn combo) || field == null) continue;
                var choices = (column.ColumnEdit as RepositoryItemComboBox)?.Items ?? Enumerable.Empty<object>();
                if (field.PropertyType.IsEnum) choices = choices.Concat(Enum.GetValues(field.PropertyType).Cast<object>());
                choices = choices.Concat(_rows.Cast<object>().Select(field.GetValue));
                combo.Items.Clear();
                combo.Items.AddRange(choices.Where(value => value != null && !(value is DBNull)).Distinct().ToArray());
            }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        public string Name { get; set; }
        public GridControl GridControl { get; set; }
        public string PaintStyleName { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum NewItemRowPosition { None, Bottom }

    public class GridOptionsView
    {
        public bool EnableAppearanceEvenRow { get; set; }
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public bool ShowGroupPanel { get; set; }
    }

    public class GridOptionsCustomization
    {
        public bool AllowFilter { get; set; }
    }

    public class GridViewAppearances
    {
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
    }

    public class GridView : BaseView
    {
        public List<GridColumn> Columns { get; } = new List<GridColumn>();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();

        /// <summary>Commits the edit in progress to the data source.</summary>
        public void UpdateCurrentRow() => GridControl?.CommitEdit();
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component
    {
        private string _caption;
        private bool _visible = true;
        internal DataGridViewColumn Shown;

        public string Name { get; set; }
        public string FieldName { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();

        public string Caption
        {
            get => _caption;
            set { _caption = value; if (Shown != null) Shown.HeaderText = value; }
        }

        public bool Visible
        {
            get => _visible;
            set { _visible = value; if (Shown != null) Shown.Visible = value; }
        }
    }
}
