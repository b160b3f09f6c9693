// Stand-in for the DevExpress controls (DevExpress.XtraGrid and its Columns and Views namespaces, with the
// format-rule types of DevExpress.XtraEditors; not served by any registry): GridControl shows its DataSource
// (an IList of objects, read by each column's FieldName) in a DataGridView through its GridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.Drawing;

namespace DevExpress.XtraEditors
{
    public enum FormatConditionValueType { Automatic, Number, Percent }

    public abstract class FormatConditionRuleBase { }

    /// <summary>Draws a bar in the cell, as long as the value's share of Minimum..Maximum (taken from the column's values when Automatic).</summary>
    public class FormatConditionRuleDataBar : FormatConditionRuleBase
    {
        public decimal Minimum { get; set; }
        public decimal Maximum { get; set; }
        public FormatConditionValueType MinimumType { get; set; }
        public FormatConditionValueType MaximumType { get; set; }
        public string PredefinedName { get; set; } = "Blue";

        internal Color BarColor()
        {
            string n = (PredefinedName ?? "").ToLowerInvariant();
            if (n.Contains("green") || n.Contains("mint")) return Color.FromArgb(99, 190, 123);
            if (n.Contains("red") || n.Contains("coral")) return Color.FromArgb(248, 105, 107);
            if (n.Contains("orange")) return Color.FromArgb(255, 182, 40);
            if (n.Contains("yellow")) return Color.FromArgb(255, 235, 132);
            if (n.Contains("purple") || n.Contains("violet")) return Color.FromArgb(181, 137, 214);
            return Color.FromArgb(99, 142, 198);
        }
    }
}

namespace DevExpress.XtraGrid
{
    /// <summary>A conditional format: Rule is evaluated on Column and drawn in ColumnApplyTo (or Column).</summary>
    public class GridFormatRule
    {
        public GridColumn Column { get; set; }
        public GridColumn ColumnApplyTo { get; set; }
        /// <summary>
        /// Stored only: this stub's painting never reads it, unlike DevExpress, where true applies
        /// the rule's format to the whole row.
        /// </summary>
        public bool ApplyToRow { get; set; }
        public bool Enabled { get; set; } = true;
        public XtraEditors.FormatConditionRuleBase Rule { get; set; }
    }

    public class GridFormatRuleCollection : Collection<GridFormatRule>
    {
        private readonly GridView view;
        public GridFormatRuleCollection(GridView view) { this.view = view; }
        protected override void InsertItem(int index, GridFormatRule item) { base.InsertItem(index, item); view?.Repaint(); }
    }

    public class ViewRepositoryCollection : List<BaseView>
    {
        private readonly GridControl owner;
        internal ViewRepositoryCollection(GridControl owner) { this.owner = owner; }
        public new void Add(BaseView view) { if (!Contains(view)) base.Add(view); if (view.GridControl == null) view.GridControl = owner; }
    }

    /// <summary>Hosts a DataGridView that MainView (a GridView) fills from DataSource.</summary>
    public class GridControl : Control, ISupportInitialize
    {
        private object dataSource;
        private BaseView mainView;

        public GridControl()
        {
            Grid = new DataGridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = false,
                RowHeadersWidth = 24,
                BackgroundColor = SystemColors.Window,
                BorderStyle = System.Windows.Forms.BorderStyle.None,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                EditMode = DataGridViewEditMode.EditProgrammatically,
            };
            Grid.RowTemplate.Height = 22;
            Controls.Add(Grid);
            ViewCollection = new ViewRepositoryCollection(this);
            Size = new Size(400, 200);
        }

        /// <summary>The DataGridView that shows the rows.</summary>
        public DataGridView Grid { get; }
        public ViewRepositoryCollection ViewCollection { get; }

        public BaseView MainView
        {
            get => mainView;
            set
            {
                mainView = value;
                if (value != null) { ViewCollection.Add(value); if (value.GridControl != this) value.GridControl = this; value.Attach(); }
            }
        }

        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; MainView?.OnDataSourceChanged(); }
        }

        /// <summary>The bound list: the DataSource itself, or the list an IListSource gives.</summary>
        public IList DataList => dataSource is IList l ? l : dataSource is IListSource s ? s.GetList() : null;

        public void RefreshDataSource() => MainView?.RefreshData();

        public void BeginInit() { }
        public void EndInit() { MainView?.Attach(); }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            Grid.ContextMenuStrip = ContextMenuStrip;
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumnFilter
    {
        /// <summary>
        /// Stored only: this stub offers no filtering, unlike DevExpress, where true (the default)
        /// lets the user filter rows by this column from its header.
        /// </summary>
        public bool AllowFilter { get; set; } = true;
    }

    /// <summary>A column showing one property (FieldName) of each row.</summary>
    public class GridColumn : Component
    {
        private string caption, fieldName = "";
        private int width = 75;
        private RepositoryItem columnEdit;
        internal int PendingVisibleIndex = -1;
        internal GridView OwnerView;

        public GridColumn()
        {
            ImageOptions.Changed += (s, e) => OwnerView?.Repaint();
            AppearanceCell.Changed += (s, e) => OwnerView?.Repaint();
        }

        public string FieldName { get => fieldName; set { fieldName = value ?? ""; OwnerView?.OnColumnsChanged(); } }
        public string Caption { get => caption ?? fieldName; set { caption = value; OwnerView?.OnColumnCaptionChanged(this); } }
        public int MinWidth { get; set; } = 20;
        public int Width { get => width; set { width = Math.Max(MinWidth, value); OwnerView?.OnColumnWidthChanged(this); } }
        public object Tag { get; set; }
        public RepositoryItem ColumnEdit { get => columnEdit; set { columnEdit = value; OwnerView?.Repaint(); } }
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public AppearanceObjectEx AppearanceCell { get; } = new AppearanceObjectEx();
        public ImageOptions ImageOptions { get; } = new ImageOptions();

        public bool Visible
        {
            get => VisibleIndex >= 0;
            set { if (value != Visible) VisibleIndex = value ? int.MaxValue : -1; }
        }

        /// <summary>The place among the visible columns, -1 when hidden; setting it shows and moves the column.</summary>
        public int VisibleIndex
        {
            get => OwnerView != null ? OwnerView.VisibleColumnIndex(this) : PendingVisibleIndex;
            set { if (OwnerView != null) OwnerView.SetVisibleIndex(this, value); else PendingVisibleIndex = value < 0 ? -1 : value; }
        }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        private readonly GridView view;
        public GridColumnCollection(GridView view) { this.view = view; }
        public GridColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => c.FieldName == fieldName);
        public void AddRange(params GridColumn[] columns) { foreach (var c in columns) Add(c); }

        protected override void InsertItem(int index, GridColumn item)
        {
            base.InsertItem(index, item);
            item.OwnerView = view;
            view.ColumnAdded(item);
        }

        protected override void RemoveItem(int index)
        {
            var c = this[index];
            base.RemoveItem(index);
            view.ColumnRemoved(c);
            c.OwnerView = null;
        }

        protected override void ClearItems()
        {
            var all = this.ToArray();
            base.ClearItems();
            foreach (var c in all) { view.ColumnRemoved(c); c.OwnerView = null; }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    /// <summary>A view of a GridControl's data.</summary>
    public abstract class BaseView : Component, ISupportInitialize
    {
        private GridControl gridControl;
        public string Name { get; set; }
        public GridControl GridControl
        {
            get => gridControl;
            set { gridControl = value; if (value != null && value.MainView == null) value.MainView = this; else if (value?.MainView == this) Attach(); }
        }
        protected internal abstract void Attach();
        protected internal abstract void OnDataSourceChanged();
        public abstract void RefreshData();
        public virtual void BeginInit() { }
        public virtual void EndInit() { }
    }

    public abstract class ColumnView : BaseView
    {
        public const int InvalidRowHandle = int.MinValue;
    }
}

namespace DevExpress.XtraGrid.Views.Grid.Drawing
{
    public class IndicatorObjectInfoArgs
    {
        public IndicatorObjectInfoArgs(int rowHandle, bool isRowIndicator) { RowHandle = rowHandle; IsRowIndicator = isRowIndicator; }
        public int RowHandle { get; }
        public bool IsRowIndicator { get; }
        public string DisplayText { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridOptionsSelection
    {
        private readonly GridView view;
        private bool multiSelect;
        internal GridOptionsSelection(GridView view) { this.view = view; }
        public bool MultiSelect { get => multiSelect; set { multiSelect = value; view.ApplyOptions(); } }
    }

    public class GridOptionsView
    {
        /// <summary>
        /// Stored only: this stub draws no group panel, unlike DevExpress, where true shows the
        /// panel above the column headers for dragging columns into groups.
        /// </summary>
        public bool ShowGroupPanel { get; set; } = true;
    }

    public class GridOptionsBehavior
    {
        /// <summary>
        /// Stored only: the DataGridView is built read-only with programmatic edit mode, so users
        /// cannot edit cells whatever this is set to, unlike DevExpress, where true lets them edit
        /// cells in place.
        /// </summary>
        public bool Editable { get; set; } = true;
    }

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
        public bool HighPriority { get; set; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);

    public class RowIndicatorCustomDrawEventArgs : EventArgs
    {
        public RowIndicatorCustomDrawEventArgs(IndicatorObjectInfoArgs info) { Info = info; }
        public IndicatorObjectInfoArgs Info { get; }
        public int RowHandle => Info.RowHandle;
        /// <summary>
        /// Setting Handled makes this stub leave the indicator cell unpainted, because these
        /// arguments carry no Graphics or Bounds to draw with, unlike DevExpress, whose custom-draw
        /// arguments do, so a handler there paints the cell itself.
        /// </summary>
        public bool Handled { get; set; }
    }
    public delegate void RowIndicatorCustomDrawEventHandler(object sender, RowIndicatorCustomDrawEventArgs e);

    /// <summary>
    /// Shows the GridControl's list row by row; a row handle is the item's index in the list (no grouping, no
    /// filtering). Cells show each visible column's FieldName property through its ColumnEdit's FormatEditValue.
    /// </summary>
    public class GridView : ColumnView
    {
        private readonly List<GridColumn> visibleColumns = new List<GridColumn>();
        private int indicatorWidth = -1;
        private bool rebuilding;
        private DataGridView attached;
        private readonly Dictionary<GridColumn, double[]> autoRanges = new Dictionary<GridColumn, double[]>();
        private int rangeRows = -1;

        public GridView()
        {
            Columns = new GridColumnCollection(this);
            FormatRules = new GridFormatRuleCollection(this);
            OptionsSelection = new GridOptionsSelection(this);
        }

        public GridColumnCollection Columns { get; }
        public GridFormatRuleCollection FormatRules { get; }
        public GridOptionsSelection OptionsSelection { get; }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();

        public event RowStyleEventHandler RowStyle;
        public event RowIndicatorCustomDrawEventHandler CustomDrawRowIndicator;

        private DataGridView Grid => GridControl?.Grid;
        private IList List => GridControl?.DataList;

        // ---- rows ----

        public int RowCount => List?.Count ?? 0;
        private bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount;
        public object GetRow(int rowHandle) { var l = List; return l != null && rowHandle >= 0 && rowHandle < l.Count ? l[rowHandle] : null; }
        /// <summary>
        /// Always false in this stub, which never groups rows, unlike DevExpress, where group rows
        /// appear once a view is grouped and have negative row handles.
        /// </summary>
        public bool IsGroupRow(int rowHandle) => false;
        /// <summary>
        /// Row handle and visible index are the same number here because nothing sorts or filters
        /// the rows; in DevExpress they differ once a view is sorted, filtered or grouped.
        /// </summary>
        public int GetVisibleRowHandle(int rowVisibleIndex) => IsValidRowHandle(rowVisibleIndex) ? rowVisibleIndex : InvalidRowHandle;
        public int GetVisibleIndex(int rowHandle) => IsValidRowHandle(rowHandle) ? rowHandle : -1;

        public object GetRowCellValue(int rowHandle, string fieldName) => ReadValue(GetRow(rowHandle), fieldName);
        public object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : GetRowCellValue(rowHandle, column.FieldName);

        public string GetRowCellDisplayText(int rowHandle, string fieldName)
        {
            var col = Columns.ColumnByFieldName(fieldName);
            return col != null ? GetRowCellDisplayText(rowHandle, col) : ToText(GetRowCellValue(rowHandle, fieldName));
        }

        public string GetRowCellDisplayText(int rowHandle, GridColumn column)
        {
            object v = GetRowCellValue(rowHandle, column);
            return column.ColumnEdit != null ? column.ColumnEdit.GetDisplayText(v) : ToText(v);
        }

        /// <summary>Writes the value into the row object's FieldName property, converted to its type, and repaints the row.</summary>
        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            object row = GetRow(rowHandle);
            if (row == null) return;
            var prop = TypeDescriptor.GetProperties(row)[fieldName];
            if (prop == null || prop.IsReadOnly) return;
            // Unlike DevExpress, which raises CellValueChanged after such a write, this stub
            // raises no event.
            prop.SetValue(row, ConvertTo(value, prop.PropertyType));
            var changed = Columns.ColumnByFieldName(fieldName);
            // A changed value may move an automatic data-bar range: then every row repaints.
            OnUi(g => { if (changed != null && autoRanges.Remove(changed)) g.Invalidate(); else if (rowHandle < g.RowCount) g.InvalidateRow(rowHandle); });
        }

        public int FocusedRowHandle
        {
            get { var g = Grid; return g?.CurrentCell != null && g.CurrentCell.RowIndex < RowCount ? g.CurrentCell.RowIndex : InvalidRowHandle; }
            set => OnUi(g =>
            {
                SyncRowCount(g);
                if (value < 0 || value >= g.RowCount || g.Columns.Count == 0) return;
                g.CurrentCell = g.Rows[value].Cells[FirstVisibleColumn(g)];
            });
        }

        public object GetFocusedRow() => GetRow(FocusedRowHandle);

        public int SelectedRowsCount => GetSelectedRows().Length;

        public int[] GetSelectedRows()
        {
            var g = Grid;
            if (g == null) return new int[0];
            var rows = g.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).Where(i => i >= 0 && i < RowCount).ToList();
            if (rows.Count == 0 && g.SelectedCells.Count > 0)
                rows = g.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Where(i => i >= 0 && i < RowCount).Distinct().ToList();
            rows.Sort();
            return rows.ToArray();
        }

        public void SelectRow(int rowHandle) => OnUi(g => { SyncRowCount(g); if (rowHandle >= 0 && rowHandle < g.RowCount) g.Rows[rowHandle].Selected = true; });
        public void ClearSelection() => OnUi(g => g.ClearSelection());

        /// <summary>Removes the selected rows' items (the focused one when none is selected) from the bound list.</summary>
        public void DeleteSelectedRows()
        {
            var l = List;
            if (l == null || l.IsReadOnly || l.IsFixedSize) return;
            var rows = GetSelectedRows();
            if (rows.Length == 0 && IsValidRowHandle(FocusedRowHandle)) rows = new[] { FocusedRowHandle };
            OnUi(g => g.ClearSelection());
            foreach (int h in rows.OrderByDescending(h => h)) if (h < l.Count) l.RemoveAt(h);
            RefreshData();
        }

        public int TopRowIndex
        {
            get { var g = Grid; return g == null ? 0 : Math.Max(0, g.FirstDisplayedScrollingRowIndex); }
            set => OnUi(g =>
            {
                SyncRowCount(g);
                int v = Math.Max(0, Math.Min(value, g.RowCount - 1));
                if (g.RowCount == 0) return;
                try { g.FirstDisplayedScrollingRowIndex = v; } catch (InvalidOperationException) { }
            });
        }

        public int IndicatorWidth
        {
            get => indicatorWidth;
            set { indicatorWidth = value; ApplyOptions(); }
        }

        /// <summary>Re-reads the bound list: the row count follows it and every row repaints.</summary>
        public override void RefreshData() => OnUi(g => { autoRanges.Clear(); SyncRowCount(g); g.Invalidate(); });

        // ---- plumbing ----

        internal void Repaint() => OnUi(g => g.Invalidate());

        private void OnUi(Action<DataGridView> a)
        {
            var g = Grid;
            if (g == null) return;
            if (g.IsHandleCreated && g.InvokeRequired) g.BeginInvoke(new Action(() => a(g)));
            else a(g);
        }

        private void SyncRowCount(DataGridView g)
        {
            int n = RowCount;
            if (g.RowCount == n) return;
            if (n == 0) g.Rows.Clear(); else g.RowCount = n;
        }

        private static int FirstVisibleColumn(DataGridView g)
        {
            foreach (DataGridViewColumn c in g.Columns) if (c.Visible) return c.Index;
            return 0;
        }

        protected internal override void OnDataSourceChanged()
        {
            OnUi(g => { autoRanges.Clear(); g.Rows.Clear(); SyncRowCount(g); g.Invalidate(); });
        }

        internal int VisibleColumnIndex(GridColumn c) => visibleColumns.IndexOf(c);

        internal void SetVisibleIndex(GridColumn c, int index)
        {
            visibleColumns.Remove(c);
            if (index >= 0) visibleColumns.Insert(Math.Min(index, visibleColumns.Count), c);
            OnColumnsChanged();
        }

        internal void ColumnAdded(GridColumn c)
        {
            if (c.PendingVisibleIndex >= 0)
            {
                // Columns added together keep the visible order their VisibleIndex values give.
                int at = visibleColumns.FindIndex(o => o.PendingVisibleIndex > c.PendingVisibleIndex);
                visibleColumns.Insert(at < 0 ? visibleColumns.Count : at, c);
            }
            OnColumnsChanged();
        }

        internal void ColumnRemoved(GridColumn c)
        {
            visibleColumns.Remove(c);
            OnColumnsChanged();
        }

        internal void OnColumnCaptionChanged(GridColumn c) =>
            OnUi(g => { foreach (DataGridViewColumn dc in g.Columns) if (dc.Tag == c) dc.HeaderText = c.Caption; });

        internal void OnColumnWidthChanged(GridColumn c) =>
            OnUi(g => { if (rebuilding) return; foreach (DataGridViewColumn dc in g.Columns) if (dc.Tag == c) SetWidth(dc, c); });

        private void SetWidth(DataGridViewColumn dc, GridColumn c)
        {
            // Columns share the grid's width in proportion to their Width, as with DevExpress' ColumnAutoWidth.
            rebuilding = true;
            dc.FillWeight = Math.Max(1, c.Width);
            rebuilding = false;
        }

        /// <summary>Rebuilds the DataGridView's columns from the visible GridColumns.</summary>
        internal void OnColumnsChanged() => OnUi(g =>
        {
            rebuilding = true;
            g.Columns.Clear();
            foreach (var c in visibleColumns)
            {
                // Columns are built not sortable, so a header click does nothing in this stub,
                // unlike DevExpress, where by default a header click sorts the view by that
                // column.
                var dc = new DataGridViewTextBoxColumn
                {
                    Name = c.FieldName,
                    HeaderText = c.Caption,
                    Tag = c,
                    SortMode = DataGridViewColumnSortMode.NotSortable,
                    MinimumWidth = Math.Max(2, c.MinWidth),
                };
                g.Columns.Add(dc);
                rebuilding = false;
                SetWidth(dc, c);
                rebuilding = true;
            }
            rebuilding = false;
            ApplyOptions();
        });

        internal void ApplyOptions() => OnUi(g =>
        {
            g.MultiSelect = OptionsSelection.MultiSelect;
            g.RowHeadersWidth = indicatorWidth > 4 ? indicatorWidth : 24;
            g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
        });

        protected internal override void Attach()
        {
            var g = Grid;
            if (g == null || attached == g) return;
            attached = g;
            g.CellValueNeeded += (s, e) =>
            {
                if (g.Columns[e.ColumnIndex].Tag is GridColumn c) e.Value = GetRowCellDisplayText(e.RowIndex, c);
            };
            g.CellPainting += OnCellPainting;
            g.ColumnWidthChanged += (s, e) =>
            {
                if (rebuilding || !(e.Column.Tag is GridColumn c)) return;
                rebuilding = true;
                c.Width = e.Column.Width;
                rebuilding = false;
            };
            g.CellMouseDown += (s, e) =>
            {
                // A right click on a row that is not selected selects that row alone, so a context menu acts on it.
                if (e.Button != MouseButtons.Right || e.RowIndex < 0 || e.RowIndex >= g.RowCount || g.Rows[e.RowIndex].Selected) return;
                g.ClearSelection();
                g.CurrentCell = g.Rows[e.RowIndex].Cells[e.ColumnIndex >= 0 ? e.ColumnIndex : FirstVisibleColumn(g)];
                g.Rows[e.RowIndex].Selected = true;
            };
            OnColumnsChanged();
            OnUi(SyncRowCount);
        }

        /// <summary>The RowStyle handlers' appearance for a row.</summary>
        private RowStyleEventArgs GetRowStyle(int rowHandle)
        {
            var e = new RowStyleEventArgs(rowHandle, new AppearanceObject());
            RowStyle?.Invoke(this, e);
            return e;
        }

        private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var g = (DataGridView)sender;
            if (e.RowIndex < 0)
            {
                if (e.ColumnIndex >= 0 && g.Columns[e.ColumnIndex].Tag is GridColumn hc) PaintHeader(e, hc);
                return;
            }
            if (e.RowIndex >= RowCount) return;
            if (e.ColumnIndex < 0) { PaintIndicator(g, e); return; }
            if (!(g.Columns[e.ColumnIndex].Tag is GridColumn col)) return;

            var gr = e.Graphics;
            var b = e.CellBounds;
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
            var style = GetRowStyle(e.RowIndex);
            Color back = g.DefaultCellStyle.BackColor, fore = g.DefaultCellStyle.ForeColor;
            if (!col.AppearanceCell.BackColor.IsEmpty) back = col.AppearanceCell.BackColor;
            if (!col.AppearanceCell.ForeColor.IsEmpty) fore = col.AppearanceCell.ForeColor;
            Color back2 = Color.Empty;
            bool styled = !style.Appearance.BackColor.IsEmpty;
            if (styled) { back = style.Appearance.BackColor; back2 = style.Appearance.BackColor2; }
            if (!style.Appearance.ForeColor.IsEmpty) fore = style.Appearance.ForeColor;
            if (selected && !(styled && style.HighPriority)) { back = g.DefaultCellStyle.SelectionBackColor; back2 = Color.Empty; fore = g.DefaultCellStyle.SelectionForeColor; }
            else if (selected) fore = Color.Black;

            if (!back2.IsEmpty && back2 != back && b.Width > 0 && b.Height > 0)
                using (var br = new LinearGradientBrush(b, back, back2, LinearGradientMode.Vertical)) gr.FillRectangle(br, b);
            else
                using (var br = new SolidBrush(back)) gr.FillRectangle(br, b);

            foreach (var rule in FormatRules)
            {
                if (!rule.Enabled || rule.Column == null || !(rule.Rule is XtraEditors.FormatConditionRuleDataBar bar)) continue;
                if ((rule.ColumnApplyTo ?? rule.Column) != col) continue;
                PaintDataBar(gr, b, bar, rule.Column, e.RowIndex);
            }

            string text = GetRowCellDisplayText(e.RowIndex, col);
            var content = new Rectangle(b.X + 2, b.Y, Math.Max(0, b.Width - 4), b.Height - 1);
            Image img = (col.ColumnEdit as RepositoryItemHypertextLabel)?.ContextImageOptions.Image;
            if (img != null)
            {
                int s = Math.Min(content.Height - 2, img.Height);
                int w = img.Height > 0 ? s * img.Width / img.Height : s;
                try { gr.DrawImage(img, new Rectangle(content.X, content.Y + (content.Height - s) / 2, w, s)); } catch (ArgumentException) { }
                content = new Rectangle(content.X + w + 3, content.Y, Math.Max(0, content.Width - w - 3), content.Height);
            }
            var h = col.AppearanceCell.TextOptions.HAlignment;
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix |
                (h == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : h == HorzAlignment.Far ? TextFormatFlags.Right : TextFormatFlags.Left);
            TextRenderer.DrawText(gr, text, e.CellStyle.Font, content, fore, flags);
            e.Paint(b, DataGridViewPaintParts.Border);
            e.Handled = true;
        }

        private void PaintDataBar(Graphics gr, Rectangle b, XtraEditors.FormatConditionRuleDataBar bar, GridColumn valueColumn, int row)
        {
            if (!TryNumber(GetRowCellValue(row, valueColumn), out double v)) return;
            double min = (double)bar.Minimum, max = (double)bar.Maximum;
            if (bar.MinimumType == XtraEditors.FormatConditionValueType.Automatic || bar.MaximumType == XtraEditors.FormatConditionValueType.Automatic)
            {
                // The column's range is read once per change of the data, not for every cell painted.
                if (rangeRows != RowCount) { autoRanges.Clear(); rangeRows = RowCount; }
                if (!autoRanges.TryGetValue(valueColumn, out var range))
                {
                    double lo = 0, hi = 0;
                    for (int i = 0; i < RowCount; i++)
                        if (TryNumber(GetRowCellValue(i, valueColumn), out double x)) { lo = Math.Min(lo, x); hi = Math.Max(hi, x); }
                    autoRanges[valueColumn] = range = new[] { lo, hi };
                }
                if (bar.MinimumType == XtraEditors.FormatConditionValueType.Automatic) min = range[0];
                if (bar.MaximumType == XtraEditors.FormatConditionValueType.Automatic) max = range[1];
            }
            if (max <= min) return;
            double share = Math.Max(0, Math.Min(1, (v - min) / (max - min)));
            int w = (int)Math.Round((b.Width - 4) * share);
            if (w <= 0) return;
            using (var br = new SolidBrush(Color.FromArgb(170, bar.BarColor())))
                gr.FillRectangle(br, b.X + 2, b.Y + 3, w, Math.Max(1, b.Height - 7));
        }

        private void PaintHeader(DataGridViewCellPaintingEventArgs e, GridColumn col)
        {
            e.PaintBackground(e.CellBounds, false);
            var r = new Rectangle(e.CellBounds.X + 3, e.CellBounds.Y, Math.Max(0, e.CellBounds.Width - 6), e.CellBounds.Height);
            Image img = col.ImageOptions.Image;
            if (img != null)
            {
                int s = Math.Min(r.Height - 4, img.Height);
                int w = img.Height > 0 ? s * img.Width / img.Height : s;
                try { e.Graphics.DrawImage(img, new Rectangle(r.X, r.Y + (r.Height - s) / 2, w, s)); } catch (ArgumentException) { }
                r = new Rectangle(r.X + w + 3, r.Y, Math.Max(0, r.Width - w - 3), r.Height);
            }
            TextRenderer.DrawText(e.Graphics, col.Caption, e.CellStyle.Font, r, e.CellStyle.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
            e.Handled = true;
        }

        private void PaintIndicator(DataGridView g, DataGridViewCellPaintingEventArgs e)
        {
            var info = new IndicatorObjectInfoArgs(e.RowIndex, true);
            var args = new RowIndicatorCustomDrawEventArgs(info);
            CustomDrawRowIndicator?.Invoke(this, args);
            if (args.Handled) { e.Handled = true; return; }
            e.PaintBackground(e.CellBounds, false);
            var r = e.CellBounds;
            if (g.CurrentCell != null && g.CurrentCell.RowIndex == e.RowIndex)
                using (var br = new SolidBrush(SystemColors.ControlText))
                    e.Graphics.FillPolygon(br, new[] { new Point(r.Right - 10, r.Y + r.Height / 2 - 4), new Point(r.Right - 10, r.Y + r.Height / 2 + 4), new Point(r.Right - 5, r.Y + r.Height / 2) });
            if (!string.IsNullOrEmpty(info.DisplayText))
                TextRenderer.DrawText(e.Graphics, info.DisplayText, e.CellStyle.Font, new Rectangle(r.X + 2, r.Y, Math.Max(0, r.Width - 12), r.Height),
                    SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.Right | TextFormatFlags.SingleLine);
            e.Handled = true;
        }

        private static object ReadValue(object row, string fieldName)
        {
            if (row == null || string.IsNullOrEmpty(fieldName)) return null;
            var prop = TypeDescriptor.GetProperties(row)[fieldName];
            if (prop != null) return prop.GetValue(row);
            var field = row.GetType().GetField(fieldName);
            return field?.GetValue(row);
        }

        private static string ToText(object v) => v == null || v == DBNull.Value ? "" : Convert.ToString(v, CultureInfo.CurrentCulture);

        private static object ConvertTo(object value, Type type)
        {
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (value == null || value == DBNull.Value) return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            if (t.IsInstanceOfType(value)) return value;
            if (t.IsEnum) return value is string s ? Enum.Parse(t, s) : Enum.ToObject(t, value);
            if (value is IConvertible) return Convert.ChangeType(value, t, CultureInfo.CurrentCulture);
            return TypeDescriptor.GetConverter(t).ConvertFrom(value);
        }

        internal static bool TryNumber(object v, out double d)
        {
            d = 0;
            if (v == null || v == DBNull.Value || v is bool) return false;
            if (v is IConvertible && !(v is string)) { try { d = Convert.ToDouble(v, CultureInfo.InvariantCulture); return true; } catch (FormatException) { return false; } catch (InvalidCastException) { return false; } }
            return double.TryParse(Convert.ToString(v, CultureInfo.CurrentCulture), NumberStyles.Float, CultureInfo.CurrentCulture, out d);
        }
    }
}

