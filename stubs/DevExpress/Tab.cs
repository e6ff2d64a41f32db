// Stands in for the commercial DevExpress WinForms controls: the XtraTab tab control and its
// pages, on TabControl and TabPage.
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraTab
{
    public class XtraTabControl : TabControl, ISupportInitialize
    {
        private XtraTabPage _selectOnEndInit;

        /// <summary>A page not yet added is selected when initialization ends.</summary>
        public XtraTabPage SelectedTabPage
        {
            get => SelectedTab as XtraTabPage;
            set { if (TabPages.Contains(value)) SelectedTab = value; else _selectOnEndInit = value; }
        }

        public void BeginInit() { }
        public void EndInit() { if (_selectOnEndInit != null && TabPages.Contains(_selectOnEndInit)) SelectedTab = _selectOnEndInit; }
    }

    public class XtraTabPage : TabPage
    {
        public ImageOptions ImageOptions { get; } = new ImageOptions();
    }
}
