/*
 * Hosts a read-only DataGrid in which whole columns are selected, by mouse or by index or name,
 * and reports the selection back as indices or header names. BindTable replaces any previous grid
 * with a fresh SelectableGrid, binds it to the table's DefaultView, installs a table style with
 * one HighlightTextColumn per bound property, then sizes the columns to their text. The nested
 * grid keeps the selection as a list of column positions, and each change invalidates the grid;
 * each column's Paint checks that list to draw its cells in selection colors. The host stores
 * SelectionEnabled and MultiSelect so they carry over to grids created by later binds.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Collections;
namespace Dundas.Maps.WinControl
{
	internal class SelectableGridHost : System.Windows.Forms.Control
	{
        /*************************************************************
         * 
         *  This is a class designed to make working with the standard
         *  DataGrid a little bit easier by exposing methods for binding
         *  a table and for selecting its columns.
         * 
         ************************************************************/

        #region private fields/properties

        private SelectableGrid mDG = null;
        /// <summary>
        /// miMultiSelectingColumns backs MultiSelect and miAllowColumnMultiSelect backs
        /// SelectionEnabled; BindTable copies both into each new grid.
        /// </summary>
        private Boolean miMultiSelectingColumns = false,
            miAllowColumnMultiSelect = true;

        #endregion

        #region public properties

        public System.Boolean SelectionEnabled
        {
            get
            {
                return this.miAllowColumnMultiSelect;
            }
            set
            {
                // The setter also pushes the value to the current grid, so the change applies
                // without rebinding.
                this.miAllowColumnMultiSelect = value;
                if (this.mDG != null)
                {
                    this.mDG.SelectionEnabled = value;
                }
            }
        }

        public System.Boolean MultiSelect
        {
            get
            {
                return this.miMultiSelectingColumns;
            }
            set
            {
                this.miMultiSelectingColumns = value;
                if (this.mDG != null)
                {
                    this.mDG.MultiSelect = value;
                }
            }
        }

        /// <summary>
        /// Returns the first entry of the selection list, which is the earliest column still
        /// selected and not the lowest index: Ctrl-clicking column 3 and then column 1 gives 3.
        /// These selection getters read mDG directly, so BindTable must have created a grid first.
        /// </summary>
        public System.Int32 SelectedColumn
        {
            get
            {
                return this.mDG.FirstSelectedColumn;
            }
        }

        public System.String SelectedColumnName
        {
            get
            {
                return this.mDG.FirstSelectedColumnName;
            }
        }

        /// <summary>
        /// Indices come back in selection order, not sorted.
        /// </summary>
        public System.Int32[] SelectedColumnIndices
        {
            get
            {
                return this.mDG.SelectedColumnIndices;
            }
        }

        public System.String[] SelectedColumnNames
        {
            get
            {
                return this.mDG.SelectedColumnNames;
            }
        }

        public System.Windows.Forms.DataGrid Grid
        {
            get
            {
                return this.mDG;
            }
        }

        #endregion

        #region public methods

        public SelectableGridHost()
		{
			
		}

        /// <summary>
        /// Each call clears the child controls first, so a null or column-less table leaves the
        /// host showing no grid.
        /// </summary>
        public void BindTable(System.Data.DataTable dt)
        {
            base.Controls.Clear();
            if (dt == null || dt.Columns.Count == 0)
            {
                return;
            }

            this.mDG = new SelectableGrid();
            this.mDG.Dock = DockStyle.Fill;
            this.mDG.CaptionVisible = false;
            this.mDG.SelectionEnabled = this.SelectionEnabled;
            this.mDG.MultiSelect = this.MultiSelect;
            base.Controls.Add(this.mDG);
            // The read-only flags are set on the table's DefaultView itself, so other code using
            // dt.DefaultView sees the same restrictions.
            DataView dv = dt.DefaultView;
            dv.AllowNew = false;
            dv.AllowDelete = false;
            dv.AllowEdit = false;
            this.mDG.DataSource = dv;
            
            // build tablestyle to show correct columns (in case one or more are ignored)
            BindingContext ctx = new BindingContext();
            // A separate BindingContext supplies a CurrencyManager for the same view, and the
            // table style is constructed from it.
            CurrencyManager cmc = (CurrencyManager)ctx[this.mDG.DataSource];
            DataGridTableStyle dgTableStyle = new DataGridTableStyle(cmc);
            
            // Clear any existing styles (should be none)
            dgTableStyle.GridColumnStyles.Clear();

            // Without a list manager there are no properties to lay out and TableStyles stays
            // empty, so the method stops before AutoSizeColumns, which reads TableStyles[0].
            if (this.mDG.BoundManager == null)
            {
                return;
            }

            // build new/updated table-column layout
            int colIndex = 0;
            Boolean rJustify;
            foreach (PropertyDescriptor desc in this.mDG.BoundManager.GetItemProperties())
            {
                // Numeric primitives and Decimal are right-aligned and Char is excluded; Boolean
                // is primitive and so is right-aligned too, while String and DateTime stay
                // left-aligned.
                rJustify = false;
                if (
                    (desc.PropertyType.IsPrimitive && (desc.PropertyType != typeof(System.Char)) )
                    || (desc.PropertyType == typeof(System.Decimal))
                )
                {
                    rJustify = true;
                }
                // colIndex counts in property order, so it matches the column's position in
                // GridColumnStyles, which is the index HitTest reports and SelectedColumns stores.
                // Header text equals the property name, and name lookups and AutoSizeColumns
                // depend on that.
                HighlightTextColumn dgcs = new HighlightTextColumn(colIndex++, rJustify);
                dgcs.HeaderText = desc.Name;
                dgcs.MappingName = desc.Name;
                dgcs.NullText = "(null)";
                dgTableStyle.GridColumnStyles.Add(dgcs);
            }
            // Sorting stays on because header clicks are still passed to the base grid, even while
            // selection is disabled.
            dgTableStyle.AllowSorting = true;
            dgTableStyle.RowHeadersVisible = false;

            // NOTE: Use of TableStyles is ABSOLUTELY vital for any extensibility!
            // otherwise default column-styles will be used (ignoring our overrides)
            this.mDG.TableStyles.Add(dgTableStyle);

            // fit the column widths to their contents
            this.mDG.AutoSizeColumns();

        }

        /// <summary>
        /// The select methods forward to the grid only once one exists; before a successful
        /// BindTable they do nothing.
        /// </summary>
        public void SelectColumn(Int32 colIndex)
        {
            if (this.mDG != null)
            {
                this.mDG.SelectColumn(colIndex);
            }
        }

        public void SelectColumns(System.Int32[] colIndices)
        {
            if (this.mDG != null)
            {
                this.mDG.SelectColumns(colIndices);
            }
        }

        public void SelectColumnByName(System.String colName)
        {
            if (this.mDG != null)
            {
                this.mDG.SelectColumnByName(colName);
            }
        }

        public void SelectColumnsByName(System.String[] colNames)
        {
            if (this.mDG != null)
            {
                this.mDG.SelectColumnsByName(colNames);
            }
        }

        

        #endregion

        /// <summary>
        /// DataGrid subclass that owns the column selection. SelectedColumns holds boxed column
        /// positions in the order they were added, with no repeats, since every path that adds an
        /// entry either clears the list first or checks Contains.
        /// </summary>
        private class SelectableGrid : System.Windows.Forms.DataGrid
        {
            #region fields

            internal System.Collections.ArrayList SelectedColumns = new System.Collections.ArrayList();

            public System.Boolean MultiSelect = false;
            public System.Boolean SelectionEnabled = true;



            #endregion

            #region constructors

            public SelectableGrid()
            {
                // double-buffered painting
                this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
                this.TabStop = false;
            }

            #endregion

            #region properties

            /// <summary>
            /// Exposes the protected ListManager so the host can read the bound properties;
            /// BindTable checks it for null.
            /// </summary>
            public CurrencyManager BoundManager
            {
                get
                {
                    return base.ListManager;
                }
            }

            public Int32 FirstSelectedColumn
            {
                get
                {
                    return (System.Int32)this.SelectedColumns[0];
                }
            }

            public String FirstSelectedColumnName
            {
                get
                {
                    // An empty selection gives an empty string; otherwise the result is the header
                    // text of the first selected column in TableStyles[0].
                    if (this.SelectedColumns.Count == 0)
                    {
                        return "";
                    }
                    else
                    {
                        return this.TableStyles[0].GridColumnStyles[(Int32)this.SelectedColumns[0]].HeaderText;
                    }
                }
            }

            public System.Int32[] SelectedColumnIndices
            {
                get
                {
                    return (int[])this.SelectedColumns.ToArray(typeof(int));
                }
            }

            public System.String[] SelectedColumnNames
            {
                get
                {
                    String[] arr = new string[this.SelectedColumns.Count];
                    for (int j = 0; j < this.SelectedColumns.Count; j++)
                    {
                        arr[j] = this.TableStyles[0].GridColumnStyles[(Int32)this.SelectedColumns[j]].HeaderText;
                    }
                    return arr;
                }
            }

            #endregion

            #region protected method overrides

            /// <summary>
            /// Skipping the base handler on row-resize hits keeps the base grid from acting on
            /// row-resize hovering.
            /// </summary>
            protected override void OnMouseMove(MouseEventArgs e)
            {
                Point pt = new Point(e.X, e.Y);
                HitTestInfo info = HitTest(pt);
                if (info.Type == HitTestType.RowResize)
                {
                    return;
                }
                base.OnMouseMove(e);
            }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                Point pt = new Point(e.X, e.Y);
                HitTestInfo info = base.HitTest(pt);
                // Clicking a cell selects its whole column, the same as clicking its header. With
                // selection disabled, header clicks go to the base grid and cell clicks are
                // swallowed, so no current cell is set.
                if (info.Type == HitTestType.ColumnHeader || info.Type == HitTestType.Cell)
                {
                    if (!SelectionEnabled)
                    {
                        if (info.Type == HitTestType.ColumnHeader)
                        {
                            base.OnMouseDown(e);
                        }
                        return;
                    }
                    bool CTRL_DOWN = (Control.ModifierKeys & Keys.Control) == Keys.Control;
                    bool SHIFT_DOWN = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;
                    // With MultiSelect on, a plain click clears the list here and again below, and
                    // Shift alone extends from the last entry in the list toward the clicked
                    // column: from an empty list, Shift-clicking column 2 adds 0, 1, 2; with [1],
                    // Shift-clicking 4 adds 2, 3, 4; Shift-clicking 2 after that walks 3 down to
                    // 2, both already present, so nothing changes.
                    if (MultiSelect)
                    {
						if( ! CTRL_DOWN && ! SHIFT_DOWN)
						{
							this.SelectedColumns.Clear();
						}
						if( SHIFT_DOWN && ! CTRL_DOWN)
						{
							int lastSelectedColumn = this.SelectedColumns.Count > 0 ?
								(int)this.SelectedColumns[this.SelectedColumns.Count - 1] : -1;

							if( info.Column > lastSelectedColumn )
							{
								for( int i = lastSelectedColumn + 1 ; i <= info.Column ; i++ )
								{
									if( ! this.SelectedColumns.Contains( i ) )
									{
										this.SelectedColumns.Add( i );
									}
								}
							}
							else if( info.Column < lastSelectedColumn )
							{
								for( int i = lastSelectedColumn - 1 ; i >= info.Column ; i-- )
								{
									if( ! this.SelectedColumns.Contains( i ) )
									{
										this.SelectedColumns.Add( i );
									}
								}
							}
						}
                    }
                    // Ctrl toggles the clicked column in or out; this step runs whether or not
                    // MultiSelect is set, and Ctrl with Shift only toggles.
                    if (CTRL_DOWN)
                    {
                        if (this.SelectedColumns.Contains(info.Column))
                        {
                            this.SelectedColumns.Remove(info.Column);
                        }
                        else
                        {
                            this.SelectedColumns.Add(info.Column);
                        }
                    }
                    // A plain click always leaves exactly the clicked column selected; Shift alone
                    // without MultiSelect changes nothing.
                    if (!CTRL_DOWN && !SHIFT_DOWN)
                    {
                        this.SelectedColumns.Clear();
                        this.SelectedColumns.Add(info.Column);
                    }
                    // Invalidating makes every HighlightTextColumn repaint against the new list.
                    Invalidate();
                }
                else if (info.Type == HitTestType.RowResize)
                {
                    return;
                }
                // The base handler still runs after header and cell hits, which is what lets
                // header clicks sort.
                base.OnMouseDown(e);
            }

            #endregion

            #region methods

            /// <summary>
            /// Sets each column's width to the widest of its header and its values as measured,
            /// plus a pad the width of "__" rounded up, with the control's width as the layout
            /// limit. It needs TableStyles[0] and a DataView as DataSource, both set by BindTable,
            /// and reads values by header text, which equals the column name. E.g. with pad 8, a
            /// 40-wide header starts at 48; a 45-wide value keeps 48 because it is not wider, and a
            /// 60-wide value makes 68.
            /// </summary>
            public void AutoSizeColumns()
            {
                Graphics g = null;
                StringFormat f = null;
                DataGridTableStyle ts = this.TableStyles[0];

                try
                {
                    g = System.Drawing.Graphics.FromHwnd(Handle);
                    f = new System.Drawing.StringFormat(System.Drawing.StringFormat.GenericTypographic);
                    Int32 padWidth = (Int32)Math.Ceiling(g.MeasureString("__", Font, Width, f).Width);
                    float[] widths = new float[ts.GridColumnStyles.Count];				
                    int i;
                    for (i = 0; i < ts.GridColumnStyles.Count; i++)
                    {
                        SizeF headerSize = g.MeasureString(ts.GridColumnStyles[i].HeaderText, Font, Width, f);
                        widths[i] = headerSize.Width + padWidth;
                    }
                    foreach (DataRowView view in (DataView)this.DataSource)
                    {
                        for (i = 0; i < ts.GridColumnStyles.Count; i++)
                        {
                            SizeF valueSize = g.MeasureString(view[ts.GridColumnStyles[i].HeaderText].ToString(), Font, Width, f);
                            if (valueSize.Width > widths[i])
                            {
                                widths[i] = valueSize.Width + padWidth;
                            }
                        }
                    }
                    for (i = 0; i < widths.Length; i++)
                    {
                        ts.GridColumnStyles[i].Width = (Int32)widths[i];
                    }
                }
                finally
                {
                    // Graphics and StringFormat are disposed here even if measuring throws.
                    if (g != null)
                    {
                        g.Dispose();
                    }
                    if (f != null)
                    {
                        f.Dispose();
                    }
                }
            }
       
            public void SelectColumn(int colIndex)
            {
                System.Int32[] c = new System.Int32[1];
                c[0] = colIndex;
                SelectColumns(c);
            }

            /// <summary>
            /// Replaces the selection with the given indices in their given order and drops
            /// repeats, so {2, 0, 2} gives [2, 0]; each element must unbox to Int32.
            /// </summary>
            public void SelectColumns(System.Collections.ICollection colIndices)
            {
                this.SelectedColumns.Clear();
                foreach (Int32 cIx in colIndices)
                {
                    if (!this.SelectedColumns.Contains(cIx))
                    {
                        this.SelectedColumns.Add(cIx);
                    }
                }
                this.Invalidate();
            }

            public void SelectColumnByName(string colName)
            {
                System.String[] c = new System.String[1];
                c[0] = colName;
                SelectColumnsByName(c);
            }

            /// <summary>
            /// Names are matched exactly against header text through ArrayList.IndexOf, so the
            /// first column with that header wins; unknown names are skipped and repeats dropped,
            /// keeping the given order.
            /// </summary>
            public void SelectColumnsByName(System.Collections.ICollection colNames)
            {
                System.Collections.ArrayList colHeaders = new System.Collections.ArrayList();
                this.SelectedColumns.Clear(); // clear previous selection
                foreach (DataGridColumnStyle dgcs in this.TableStyles[0].GridColumnStyles)
                {
                    colHeaders.Add(dgcs.HeaderText);
                }
                foreach (String cN in colNames)
                {
                    Int32 j = colHeaders.IndexOf(cN);
                    if (j >= 0 && !this.SelectedColumns.Contains(j))
                    {
                        this.SelectedColumns.Add(j);
                    }
                }
                this.Invalidate();
            }

            #endregion

        }

        /// <summary>
        /// Text column that draws its cells in selection colors when its column is selected and
        /// never opens an editor. mColIndex must equal the column's position in GridColumnStyles,
        /// since Paint compares it with the grid's SelectedColumns entries.
        /// </summary>
        public class HighlightTextColumn : System.Windows.Forms.DataGridTextBoxColumn
        {
            #region private fields

            private System.Boolean mRJustified = false;
            private System.Int32 mColIndex = -1;
            public HighlightTextColumn(System.Int32 colIndex, System.Boolean rightAligned)
            {
                this.mRJustified = rightAligned;
                this.mColIndex = colIndex;
            }

            #endregion

            #region protected method overrides

            /// <summary>
            /// With Edit left empty, no text box ever opens over a cell, in addition to the
            /// read-only DataView.
            /// </summary>
            protected override void Edit(CurrencyManager source, Int32 rowNum, Rectangle bounds, Boolean readOnly, String instantText, Boolean cellIsVisible)
            {
                // do nothing! 
                // if we call base then cell will be update-able!
            }

            /// <summary>
            /// When the owning grid is a SelectableGrid and this column's index is selected, both
            /// brushes become the grid's selection colors; the stored alignment flag replaces
            /// alignToRight, so BindTable's type check decides alignment for each column.
            /// </summary>
            protected override void Paint(Graphics g, Rectangle bounds, CurrencyManager source, Int32 rowNum, System.Drawing.Brush backBrush, Brush foreBrush, bool alignToRight)
            {
                if (this.DataGridTableStyle != null && this.DataGridTableStyle.DataGrid != null)
                {
                    if (this.DataGridTableStyle.DataGrid is SelectableGrid)
                    {
                        SelectableGrid gldg = (SelectableGrid)this.DataGridTableStyle.DataGrid;
                        if (gldg.SelectedColumns.Contains(this.mColIndex))
                        {
                            backBrush = new SolidBrush(gldg.SelectionBackColor);
                            foreBrush = new SolidBrush(gldg.SelectionForeColor);
                        }
                    }
                }

                base.Paint(g, bounds, source, rowNum, backBrush, foreBrush, mRJustified);
            }

            #endregion

        }

    }

}
