using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Autodesk.Civil.Custom.Controls
{
    /// <summary>
    /// Arguments of a column change: the property (the key it was added under), its header and whether
    /// it is shown.
    /// </summary>
    public class ColumnEventArgs : EventArgs
    {
        public ColumnEventArgs(string columnName, string columnHeader, bool columnDisplayed)
        {
            ColumnName = columnName;
            ColumnHeader = columnHeader;
            ColumnDisplayed = columnDisplayed;
        }

        public string ColumnName { get; private set; }
        public string ColumnHeader { get; private set; }
        public bool ColumnDisplayed { get; private set; }
    }

    /// <summary>
    /// Arguments of a row move: the property (the key it was added under) and its new position.
    /// </summary>
    public class RowEventArgs : EventArgs
    {
        public RowEventArgs(string columnName, int newDisplayIndex)
        {
            ColumnName = columnName;
            NewDisplayIndex = newDisplayIndex;
        }

        public string ColumnName { get; private set; }
        public int NewDisplayIndex { get; private set; }
    }

    /// <summary>
    /// The report's columns: one row per property with a Display check and an editable header. The rows
    /// can be moved up and down; the order is the order of the report's columns. Changes are raised as
    /// ColumnEvent (check or header) and RowEvent (position) so the form's grid can follow them.
    /// </summary>
    public class ReportSettings : UserControl
    {
        #region Class level variables/constants

        private const int ColKey = 0, ColDisplayed = 1, ColHeader = 2;
        private readonly DataGridView gridProperties = new DataGridView();
        private readonly FlowLayoutPanel panelButtons = new FlowLayoutPanel();
        // Rows being added or moved raise no events; only the user's changes do.
        private bool changingRows;

        public event ColumnEventHandler ColumnEvent;
        public event RowEventHandler RowEvent;

        #endregion

        #region Constructor

        public ReportSettings()
        {
            gridProperties.Dock = DockStyle.Fill;
            gridProperties.AllowUserToAddRows = false;
            gridProperties.AllowUserToDeleteRows = false;
            gridProperties.RowHeadersVisible = false;
            gridProperties.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            gridProperties.MultiSelect = false;
            gridProperties.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            gridProperties.Columns.Add("Property", "Property");
            gridProperties.Columns.Add(new DataGridViewCheckBoxColumn { Name = "Display", HeaderText = "Display", FillWeight = 40 });
            gridProperties.Columns.Add("Header", "Header");
            gridProperties.Columns[ColKey].Visible = false;
            foreach (DataGridViewColumn column in gridProperties.Columns)
            {
                column.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            gridProperties.CurrentCellDirtyStateChanged += gridProperties_CurrentCellDirtyStateChanged;
            gridProperties.CellValueChanged += gridProperties_CellValueChanged;

            panelButtons.Dock = DockStyle.Right;
            panelButtons.FlowDirection = FlowDirection.TopDown;
            panelButtons.Width = 34;
            AddMoveButton("btnMoveTop", LocalizedStrings.generic_up_top_arrow, () => 0);
            AddMoveButton("btnMoveUp", LocalizedStrings.generic_up_arrow, () => SelectedIndex - 1);
            AddMoveButton("btnMoveDown", LocalizedStrings.generic_down_arrow, () => SelectedIndex + 1);
            AddMoveButton("btnMoveBottom", LocalizedStrings.generic_down_bottom_arrow, () => gridProperties.Rows.Count - 1);

            Controls.Add(gridProperties);
            Controls.Add(panelButtons);
        }

        #endregion

        #region Properties

        /// <summary>
        /// The file the form writes its report to, in the temporary folder, one per form.
        /// </summary>
        public string TempHTMLFile
        {
            get
            {
                string name = ParentForm != null ? ParentForm.GetType().Name : Name;
                return Path.Combine(Path.GetTempPath(), name + ".html");
            }
        }

        private int SelectedIndex
        {
            get { return gridProperties.CurrentRow == null ? -1 : gridProperties.CurrentRow.Index; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Adds a property row: the key the form knows the property by, its report header and whether
        /// it is shown at first.
        /// </summary>
        public void AddPropertyRow(string key, string header, bool displayed)
        {
            changingRows = true;
            gridProperties.Rows.Add(key, displayed, header);
            changingRows = false;
        }

        /// <summary>
        /// The shown properties in the user's order: key to header.
        /// </summary>
        public Dictionary<string, string> GetReportSettings()
        {
            gridProperties.EndEdit();
            Dictionary<string, string> settings = new Dictionary<string, string>();
            foreach (DataGridViewRow row in gridProperties.Rows)
            {
                if (Convert.ToBoolean(row.Cells[ColDisplayed].Value))
                {
                    settings[row.Cells[ColKey].Value.ToString()] = Convert.ToString(row.Cells[ColHeader].Value);
                }
            }
            return settings;
        }

        /// <summary>
        /// Opens the written report in the default browser.
        /// </summary>
        public void GenerateReport()
        {
            Utilities.ReportUtilities.OpenFileByDefaultBrowser(TempHTMLFile);
        }

        private void AddMoveButton(string name, Icon icon, Func<int> target)
        {
            Button button = new Button();
            button.Name = name;
            button.Size = new Size(28, 28);
            button.Image = new Icon(icon, 16, 16).ToBitmap();
            button.Click += delegate { MoveRow(target()); };
            panelButtons.Controls.Add(button);
        }

        /// <summary>
        /// Moves the selected row to the index (kept inside the list) and tells the form.
        /// </summary>
        private void MoveRow(int index)
        {
            int from = SelectedIndex;
            index = Math.Max(0, Math.Min(gridProperties.Rows.Count - 1, index));
            if (from < 0 || index == from)
            {
                return;
            }
            DataGridViewRow row = gridProperties.Rows[from];
            changingRows = true;
            gridProperties.Rows.RemoveAt(from);
            gridProperties.Rows.Insert(index, row);
            changingRows = false;
            gridProperties.CurrentCell = gridProperties.Rows[index].Cells[ColHeader];
            if (RowEvent != null)
            {
                RowEvent(this, new RowEventArgs(row.Cells[ColKey].Value.ToString(), index));
            }
        }

        #endregion

        #region Grid Events

        private void gridProperties_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // The check box commits at once, so the form's grid follows the click.
            if (gridProperties.IsCurrentCellDirty && gridProperties.CurrentCell.ColumnIndex == ColDisplayed)
            {
                gridProperties.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        private void gridProperties_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || ColumnEvent == null || changingRows)
            {
                return;
            }
            DataGridViewRow row = gridProperties.Rows[e.RowIndex];
            ColumnEvent(this, new ColumnEventArgs(row.Cells[ColKey].Value.ToString(), Convert.ToString(row.Cells[ColHeader].Value),
                Convert.ToBoolean(row.Cells[ColDisplayed].Value)));
        }

        #endregion
    }
}
