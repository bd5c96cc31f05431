/*
 * Shows a read-only grid of detail rows returned by a stored procedure, and lets the user
 * double-click a row to open the matching document form. The constructor loads four decimal-place
 * settings. The Load handler reads three caller-supplied values from Param to fill the grid, then
 * formats each column by its type. The DGV property wires the grid's CellDoubleClick to a handler
 * that picks the target form from the row's Module ID, opens or reuses it inside the main MDI
 * window, stores the document's index in a shared ARR_INDEX slot and triggers that form's B_N
 * pagination. Param must be filled after construction and before the form loads.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CustomClass;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Lib5
{
    [DesignerGenerated]
    public partial class JC_JPL_HIS : Form
    {
        /// <summary>
        /// Load is subscribed before InitializeComponent runs. InitializeComponent assigns DGV
        /// through the property, which attaches the double-click handler. Param starts as an empty
        /// list, so a caller must add at least three entries before the form is shown.
        /// </summary>
        public JC_JPL_HIS()
        {
            Load += JC_JOB_Load;
            __ENCAddToList(this);
            InitializeComponent();
            Param = new List<object>();
            // The procedure is called with DEC_FUN as P1. The constructor has no catch, so a
            // failed call, or a value that Conversions.ToInteger cannot convert, propagates to the
            // code creating the form.
            var DT = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_CUR_RATE_DEC", "P1", "DEC_FUN", "P2", "");
            if ((DT.Tables[0].Rows.Count > 0))
            {
                // Only the first returned row is read. When the table is empty, all four decimal
                // fields stay at 0.
                P_DEC_QTY_FUN = Conversions.ToInteger(DT.Tables[0].AsEnumerable().ElementAtOrDefault(0)["int_qty"]);
                P_DEC_COST_FUN = Conversions.ToInteger(DT.Tables[0].AsEnumerable().ElementAtOrDefault(0)["int_cost"]);
                P_DEC_PRICE_FUN = Conversions.ToInteger(DT.Tables[0].AsEnumerable().ElementAtOrDefault(0)["int_price"]);
                P_DEC_AMT_FUN = Conversions.ToInteger(DT.Tables[0].AsEnumerable().ElementAtOrDefault(0)["int_amt"]);
            }
        }

        /// <summary>
        /// Backing field for DGV. Assign the grid only through the property, so that the
        /// double-click handler follows the current grid.
        /// </summary>
        [AccessedThroughProperty("DGV")]
        private CustomClass.CustomDataGridView _DGV;

        public virtual CustomClass.CustomDataGridView DGV
        {
            [DebuggerNonUserCode]
            get
            {
                return _DGV;
            }

            // Synchronized locks on this instance while the grid is assigned. A new delegate is
            // built on each call, but delegates to the same method on the same target compare
            // equal, so the -= on the old grid removes the handler added earlier. Assigning null
            // detaches the handler from the old grid and attaches it to nothing.
            [MethodImpl(MethodImplOptions.Synchronized)]
            [DebuggerNonUserCode]
            set
            {
                var handler = new DataGridViewCellEventHandler(DGV_CellDoubleClick);
                if (_DGV != null)
                {
                    _DGV.CellDoubleClick -= handler;
                }

                _DGV = value;
                if (_DGV != null)
                {
                    _DGV.CellDoubleClick += handler;
                }
            }
        }

        /// <summary>
        /// Shared by all instances of the form. It holds weak references, so the forms it lists can
        /// still be collected.
        /// </summary>
        private static List<WeakReference> __ENCList = new List<WeakReference>();

        /// <summary>
        /// Appends a weak reference to value. When the list is full, it first moves live entries to
        /// the front in their original order, trims the dead tail and shrinks Capacity to Count.
        /// The following Add then grows the list from the live count only. Example: Capacity 4 with
        /// entries alive, dead, alive, dead keeps 2 entries and sets Capacity 2; Add then grows it
        /// to 4 and stores a third entry. On the first call Count and Capacity are both 0, so the
        /// loop does nothing and Add allocates.
        /// </summary>
        [DebuggerNonUserCode]
        private static void __ENCAddToList(object value)
        {
            lock (__ENCList)
            {
                if ((__ENCList.Count == __ENCList.Capacity))
                {
                    int i = 0;
                    int index = default;
                    int loopTo = __ENCList.Count - 1;
                    index = 0;
                    while ((index <= loopTo))
                    {
                        var reference = __ENCList[index];
                        // i is the next write position. It falls behind index only after a dead
                        // entry has been skipped, and from then on live entries are copied down.
                        if (reference.IsAlive)
                        {
                            if ((index != i))
                                __ENCList[i] = reference;
                            i += 1;
                        }

                        index += 1;
                    }

                    __ENCList.RemoveRange(i, __ENCList.Count - i);
                    __ENCList.Capacity = __ENCList.Count;
                }

                __ENCList.Add(new WeakReference(RuntimeHelpers.GetObjectValue(value)));
            }
        }

        /// <summary>
        /// Load handler. Any exception, including a Param list with fewer than three entries, is
        /// caught and shown through Loading_Message as an SQL error, and the rest of the setup is
        /// skipped.
        /// </summary>
        public void JC_JOB_Load(object sender, EventArgs e)
        {
            try
            {
                Top = 0;
                CustomClass.CustomModule.MyIcon(this);
                // Param entries are passed out of order: entry 1 goes to P1, entry 2 to P2 and
                // entry 0 to P3. Only the first result table is bound to the grid.
                var DT = CustomClass.CustomModule.GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", RuntimeHelpers.GetObjectValue(Param[1]), "P2", RuntimeHelpers.GetObjectValue(Param[2]), "P3", RuntimeHelpers.GetObjectValue(Param[0])).Tables[0];
                DGV.DataSource = DT;
                // Columns present after binding are styled by ValueType. ToList copies the column
                // collection before the loop runs. Types such as long, short or float match no
                // branch and keep the designer's default style.
                DGV.Columns.Cast<DataGridViewColumn>().ToList().ForEach(c => {
                    var type = c.ValueType;
                    if (type == typeof(DateTime))
                        c.DefaultCellStyle.Format = "dd-MMM-yyyy";
                    else if (type == typeof(int) || type == typeof(double) || type == typeof(decimal))
                    {
                        // Integer columns also get N2. Under a culture with comma grouping and a
                        // dot decimal, 7 shows as 7.00 and 1234.5 as 1,234.50.
                        c.DefaultCellStyle.Format = "N2";
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                    }
                    else if (type == typeof(bool))
                    {
                        // Boolean columns keep their default format and are only centred, in both
                        // the header and the cells.
                        c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    }
                });
            }
            catch (Exception ex)
            {
                // SetProjectError and ClearProjectError bracket the message, as the Visual Basic
                // Err object expects. Only ex.Message reaches the user.
                ProjectData.SetProjectError(ex);
                CustomClass.CustomModule.Loading_Message(CustomClass.CustomModule.MSG_TYPE.Critical, CustomClass.CustomModule.MSG_KEY.SQL_ERROR, ex.Message);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Double-click handler attached through the DGV setter. ColumnIndex -1 is the row header,
        /// and clicks there are ignored. The row comes from CurrentCell rather than e.RowIndex.
        /// Nothing happens when the grid has no rows or no Module ID column.
        /// </summary>
        public void DGV_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if ((e.ColumnIndex != -1))
            {
                if ((DGV.Rows.Count > 0))
                {
                    if (!Information.IsNothing(DGV.Columns["Module ID"]))
                    {
                        DataGridViewRow dr = DGV.Rows[DGV.CurrentCell.RowIndex];
                        // NullOK turns the cell value into a string. A value that matches none of
                        // the cases opens nothing but still reaches the DialogResult assignment
                        // below.
                        string ModuleID = CustomClass.CustomModule.NullOK(dr.Cells["Module ID"].Value);
                        switch (ModuleID ?? "")
                        {
                            case "AP-IN":
                                {
                                    // When MyPermission returns true, the handler returns at once:
                                    // no form opens and DialogResult is left unchanged. Every case
                                    // has the same check, each with its own form key.
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AP_IN"))
                                        return;
                                    // GetChild returns an instance that is already open when there
                                    // is one. That window is reused and moved to the new document,
                                    // instead of a second copy opening.
                                    var child = CustomClass.CustomModule.GetChild("AP_IN", "AP_IN");
                                    Lib1.AP_IN f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib1.AP_IN();
                                    else
                                    {
                                        f = (Lib1.AP_IN)child;
                                    }

                                    // MdiParent is set before Show, so the form opens inside the
                                    // main window F. WindowState is set back to Normal afterwards,
                                    // which undoes a minimised or maximised state on a reused
                                    // form.
                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    // Each document type writes its own ARR_INDEX slot: 7, 8, 9,
                                    // 14, 17, 18 and 24. The slot is filled after the target form
                                    // is shown and before its B_N handler runs. That order is kept
                                    // in every case. The handler is called directly: while this
                                    // dialog is modal, Mono disables the main window, so a click on
                                    // B_N would do nothing.
                                    CustomClass.CustomModule.ARR_INDEX[7] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_in", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    // Clearing f only drops this local reference. The form stays
                                    // open as an MDI child.
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps as AP-IN but uses slot 8 and the
                            // dorvolio_ap_ret table.
                            case "AP-RET":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AP_RET"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("AP_RET", "AP_RET");
                                    Lib1.AP_RET f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib1.AP_RET();
                                    else
                                    {
                                        f = (Lib1.AP_RET)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[8] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_ret", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps as AP-IN but uses slot 9 and the
                            // dorvolio_ap_dn table.
                            case "AP-DN":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AP_DN"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("AP_DN", "AP_DN");
                                    Lib1.AP_DN f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib1.AP_DN();
                                    else
                                    {
                                        f = (Lib1.AP_DN)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[9] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ap_dn", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps as AP-IN but uses Lib2, slot 14 and
                            // the dorvolio_ar_in table.
                            case "AR-IN":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AR_IN"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("AR_IN", "AR_IN");
                                    Lib2.AR_IN f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib2.AR_IN();
                                    else
                                    {
                                        f = (Lib2.AR_IN)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[14] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ar_in", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps as AR-IN but uses slot 17 and the
                            // dorvolio_ar_ret table.
                            case "AR-RET":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AR_RET"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("AR_RET", "AR_RET");
                                    Lib2.AR_RET f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib2.AR_RET();
                                    else
                                    {
                                        f = (Lib2.AR_RET)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[17] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ar_ret", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps as AR-IN but uses slot 18 and the
                            // dorvolio_ar_cn table.
                            case "AR-CN":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "AR_CN"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("AR_CN", "AR_CN");
                                    Lib2.AR_CN f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib2.AR_CN();
                                    else
                                    {
                                        f = (Lib2.AR_CN)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[18] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ar_cn", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }

                            // This case follows the same steps but uses Lib3, slot 24 and the
                            // dorvolio_ic_iu table.
                            case "IC-IU":
                                {
                                    if (CustomClass.CustomModule.MyPermission(CustomClass.CustomModule.FrmRep.Frm, CustomClass.CustomModule.Permission.View, "IC_IU"))
                                        return;
                                    var child = CustomClass.CustomModule.GetChild("IC_IU", "IC_IU");
                                    Lib3.IC_IU f = null;
                                    if (Information.IsNothing(child))
                                        f = new Lib3.IC_IU();
                                    else
                                    {
                                        f = (Lib3.IC_IU)child;
                                    }

                                    f.BringToFront();
                                    f.MdiParent = (Form)CustomClass.CustomModule.F;
                                    f.Show();
                                    f.WindowState = FormWindowState.Normal;
                                    CustomClass.CustomModule.ARR_INDEX[24] = CustomClass.CustomModule.INDEX_NUM("dorvolio_ic_iu", Conversions.ToString(dr.Cells["Document No"].Value), "");
                                    f.Pagination_Click(f.B_N, EventArgs.Empty);
                                    f = null;
                                    break;
                                }
                        }

                        // Reached after any case that did not return at its permission check,
                        // including an unmatched Module ID. When this form was opened with
                        // ShowDialog, setting DialogResult closes it and returns OK to the caller.
                        DialogResult = DialogResult.OK;
                    }
                }
            }
        }

        /// <summary>
        /// DebuggerBrowsable Never hides this backing field in debugger views. The Param property
        /// shows the same list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<object> _Param;

        /// <summary>
        /// The caller supplies the lookup values here. Entries 0 to 2 are passed to
        /// DORVOLIO_PRO_LOAD_DETAIL on load.
        /// </summary>
        public List<object> Param
        {
            [DebuggerNonUserCode]
            get
            {
                return _Param;
            }

            // In the code shown, Param is read only inside the Load handler. Replacing the list
            // after Load has run has no effect on the grid.
            [DebuggerNonUserCode]
            set
            {
                _Param = value;
            }
        }

        /// <summary>
        /// Decimal-place settings filled by the constructor from int_qty, int_cost, int_price and
        /// int_amt. They stay 0 when the procedure returns no rows.
        /// </summary>
        private int P_DEC_QTY_FUN;
        private int P_DEC_COST_FUN;
        private int P_DEC_PRICE_FUN;
        private int P_DEC_AMT_FUN;
    }
}
