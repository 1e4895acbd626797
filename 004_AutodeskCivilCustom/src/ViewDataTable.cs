using System;
using System.Data;
using System.Windows.Forms;

namespace Autodesk.Civil.Custom
{
    public partial class ViewDataTable : Form
    {
        internal DataTable dataTable { get; set; }

        public ViewDataTable()
        {
            InitializeComponent();
        }

        /// <summary>
        /// dataTable must be set before the form is shown, because the grid binds to it only once,
        /// here.
        /// </summary>
        private void ViewDataTable_Load(object sender, EventArgs e)
        {
            this.dgvDataTable.DataSource = this.dataTable;
        }

        /// <summary>
        /// Keeps rows in table order.
        /// </summary>
        private void dgvDataTable_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            this.dgvDataTable.Columns[e.Column.Index].SortMode = DataGridViewColumnSortMode.NotSortable;
        }
    }
}
