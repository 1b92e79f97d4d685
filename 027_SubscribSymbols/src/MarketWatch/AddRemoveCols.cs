/*
 * Runs a modal dialog that lets the user choose which columns of a C1FlexGrid are shown. One of
 * the three AddColumnToList overloads fills two pairs of list boxes from the grid's header row and
 * then shows the dialog. Hidden columns go to the left list and visible ones to the right, and
 * each caption sits at the same index as its column key in an invisible partner list. The >> and
 * << buttons move selected entries and their keys between the sides without touching the grid. OK
 * applies the final lists to the grid's hidden flags, and Reset to Default rebuilds a fixed layout
 * for a watch, an index pop-up or a plain grid, saving through the given saver where there is one.
 */
#region Using Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;

#endregion Using Directives

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// The overload that filled the dialog decides what OK and Reset do: a Watch object selects the
    /// watch path, a form named IndexPopUp selects the pop-up path, and anything else takes the
    /// plain path.
    /// </summary>
    public class AddRemoveCols : Form
    {
        #region Private Variables
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnDelete;
        private System.Windows.Forms.Button btnAdd;
        /// <summary>
        /// Right-hand list of the shown columns' captions, each prefixed with three spaces.
        /// </summary>
        private System.Windows.Forms.ListBox listAdd;
        /// <summary>
        /// Left-hand list of the hidden columns' captions, also prefixed with three spaces.
        /// </summary>
        private System.Windows.Forms.ListBox listDelete;
        /// <summary>
        /// Invisible key lists that must stay index-aligned with listDelete and listAdd, because
        /// AddCols and RemoveCols read a caption and its key by the same selected index.
        /// </summary>
        private System.Windows.Forms.ListBox lstKeyDelete;
        private System.Windows.Forms.ListBox lstKeyAdd;

        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic flxClassic;

        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnSetDefault;
        private SubscribSymbols.SaveRestore.SaveAndRestore3 saveandrestre;
        /// <summary>
        /// Scratch lists rebuilt on each move. The selected items are copied out first, so that
        /// removing them from a list box does not shift the indices still being read.
        /// </summary>
        private System.Collections.ArrayList itemDelete;
        private System.Collections.ArrayList itemKeyDelete;
        private System.Collections.ArrayList itemAdd;
        private System.Collections.ArrayList itemKeyAdd;
        /// <summary>
        /// Default width of each column, keyed by column name. Only the form overload replaces this
        /// empty dictionary, and widthDict looks up every visible column in it.
        /// </summary>
        private Dictionary<string, int> m_WidthDict = new Dictionary<string, int>();
        private Watch watchObj;
        private string WatchType;
        /// <summary>
        /// When true, Reset to Default on a watch shows the six F&amp;O columns; when false, it
        /// hides them.
        /// </summary>
        private bool b_FoHide;
        #endregion 

        /// <summary>
        /// Form passed to the save call. A form named IndexPopUp selects the pop-up branch of Reset
        /// to Default.
        /// </summary>
        public Form formName;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.lstKeyDelete = new System.Windows.Forms.ListBox();
            this.lstKeyAdd = new System.Windows.Forms.ListBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnDelete = new System.Windows.Forms.Button();
            this.btnAdd = new System.Windows.Forms.Button();
            this.listAdd = new System.Windows.Forms.ListBox();
            this.listDelete = new System.Windows.Forms.ListBox();
            this.btnSetDefault = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnCancel.Location = new System.Drawing.Point(271, 286);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 20;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOK.Location = new System.Drawing.Point(183, 286);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 19;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.lstKeyDelete);
            this.groupBox1.Controls.Add(this.lstKeyAdd);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.btnDelete);
            this.groupBox1.Controls.Add(this.btnAdd);
            this.groupBox1.Controls.Add(this.listAdd);
            this.groupBox1.Controls.Add(this.listDelete);
            this.groupBox1.Location = new System.Drawing.Point(6, 1);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(348, 272);
            this.groupBox1.TabIndex = 21;
            this.groupBox1.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(199, 15);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(96, 14);
            this.label2.TabIndex = 29;
            this.label2.Text = "Selected  Fields ";
            // 
            // lstKeyDelete
            // 
            this.lstKeyDelete.FormattingEnabled = true;
            this.lstKeyDelete.Location = new System.Drawing.Point(179, 33);
            this.lstKeyDelete.Name = "lstKeyDelete";
            this.lstKeyDelete.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple;
            this.lstKeyDelete.Size = new System.Drawing.Size(18, 30);
            this.lstKeyDelete.TabIndex = 22;
            this.lstKeyDelete.Visible = false;
            // 
            // lstKeyAdd
            // 
            this.lstKeyAdd.FormattingEnabled = true;
            this.lstKeyAdd.Location = new System.Drawing.Point(152, 33);
            this.lstKeyAdd.Name = "lstKeyAdd";
            this.lstKeyAdd.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple;
            this.lstKeyAdd.Size = new System.Drawing.Size(21, 30);
            this.lstKeyAdd.TabIndex = 23;
            this.lstKeyAdd.Visible = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(5, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(36, 14);
            this.label1.TabIndex = 28;
            this.label1.Text = "Fields";
            // 
            // btnDelete
            // 
            this.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnDelete.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnDelete.Location = new System.Drawing.Point(152, 160);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(41, 23);
            this.btnDelete.TabIndex = 27;
            this.btnDelete.Text = "<<";
            this.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnAdd.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnAdd.Location = new System.Drawing.Point(152, 102);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(43, 23);
            this.btnAdd.TabIndex = 26;
            this.btnAdd.Text = ">>";
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // listAdd
            // 
            this.listAdd.AllowDrop = true;
            this.listAdd.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.listAdd.FormattingEnabled = true;
            this.listAdd.ItemHeight = 16;
            this.listAdd.Location = new System.Drawing.Point(200, 33);
            this.listAdd.Name = "listAdd";
            this.listAdd.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.listAdd.Size = new System.Drawing.Size(142, 228);
            this.listAdd.TabIndex = 25;
            // 
            // listDelete
            // 
            this.listDelete.AllowDrop = true;
            this.listDelete.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.listDelete.FormattingEnabled = true;
            this.listDelete.ItemHeight = 16;
            this.listDelete.Location = new System.Drawing.Point(4, 33);
            this.listDelete.Name = "listDelete";
            this.listDelete.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.listDelete.Size = new System.Drawing.Size(142, 228);
            this.listDelete.TabIndex = 24;
            // 
            // btnSetDefault
            // 
            this.btnSetDefault.Location = new System.Drawing.Point(6, 286);
            this.btnSetDefault.Name = "btnSetDefault";
            this.btnSetDefault.Size = new System.Drawing.Size(100, 23);
            this.btnSetDefault.TabIndex = 24;
            this.btnSetDefault.Text = "Reset to Default";
            this.btnSetDefault.UseVisualStyleBackColor = true;
            this.btnSetDefault.Click += new System.EventHandler(this.btnSetDefault_Click);
            // 
            // AddRemoveCols
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(364, 321);
            this.Controls.Add(this.btnSetDefault);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddRemoveCols";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Add/ Remove Fields";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.AddRemoveCols_KeyDown);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }


        #endregion Windows Form Designer generated code

        #region Constructor

        public AddRemoveCols()
        {
            InitializeComponent();

            // WatchType stays null unless the Watch overload runs, and it is read only on the
            // watch paths that this overload enables.
            WatchType = null;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Grid-only entry: it sets no form, width table or saver, so OK only changes hidden flags
        /// and Reset skips widths and saving. Columns whose header caption is empty are hidden on
        /// the grid and left out of both lists. The call blocks in ShowDialog until the dialog
        /// closes.
        /// </summary>
        public void AddColumnToList(ref C1FlexGridClassic flxGride,bool b_fo)
        {
            flxClassic = flxGride;
            b_FoHide = b_fo ;

            for (int j = 0; j < flxClassic.ColumnCollection.Count; j++)
            {
                // Row 0 holds the header captions. Caption and key are taken from the same column
                // j, which keeps each visible list aligned with its key list.
                if (!flxClassic.get_TextMatrix(0, j).Equals(""))
                {
                    if (flxClassic.get_ColHidden(j))
                    {
                        listDelete.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyDelete.Items.Add(flxClassic.get_ColKey(j));
                    }
                    else
                    {
                        listAdd.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyAdd.Items.Add(flxClassic.get_ColKey(j));
                    }
                }
                else 
                {
                    flxClassic.set_ColHidden(j, true);
                }
            }

            ShowDialog();
        }



        /// <summary>
        /// Form entry: lists columns in the same way as the grid-only overload, and also keeps the
        /// form, the width dictionary and the saver that OK and Reset use. The dictionary object is
        /// shared with the caller, so it is not copied.
        /// </summary>
        public void AddColumnToList(Form frm, ref C1FlexGridClassic flxGride, ref Dictionary<string, int> m_WidthDic,
            SubscribSymbols.SaveRestore.SaveAndRestore3 saveNrestre)
        {
            formName = frm;
            flxClassic = flxGride;
            m_WidthDict = m_WidthDic;
            saveandrestre = saveNrestre;

            for (int j = 0; j < flxClassic.ColumnCollection.Count; j++)
            {
                if (!flxClassic.get_TextMatrix(0, j).Equals(""))
                {
                    if (flxClassic.get_ColHidden(j))
                    {
                        listDelete.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyDelete.Items.Add(flxClassic.get_ColKey(j));
                    }
                    else
                    {
                        listAdd.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyAdd.Items.Add(flxClassic.get_ColKey(j));
                    }
                }
                else
                {
                    flxClassic.set_ColHidden(j, true);
                }
            }

            ShowDialog();
        }

        /// <summary>
        /// Watch entry: works on the watch's fgcMarketAll grid. Type must not be null, because it
        /// is compared with Equals. Unlike the other overloads, columns with empty captions are
        /// skipped but not hidden.
        /// </summary>
        public void AddColumnToList(Watch watch1, bool b_fo, string Type)
        {
            watchObj = watch1;
            flxClassic = watchObj.fgcMarketAll;
            b_FoHide = b_fo;
            WatchType = Type;

            for (int j = 0; j < flxClassic.ColumnCollection.Count; j++)
            {
                // The Alert caption is skipped here so that the block below can add the Alert
                // column at the end, or leave it out.
                if (!flxClassic.get_TextMatrix(0, j).Equals("") && !flxClassic.get_TextMatrix(0, j).Equals("Alert"))
                {
                    if (flxClassic.get_ColHidden(j))
                    {
                        listDelete.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyDelete.Items.Add(flxClassic.get_ColKey(j));
                    }
                    else
                    {
                        listAdd.Items.Add("   " + flxClassic.get_TextMatrix(0, j));
                        lstKeyAdd.Items.Add(flxClassic.get_ColKey(j));
                    }
                }
            }

           
            // The column keyed Alert is listed only for watch types other than Sector and
            // MiniWatch. For those two types it is in neither list, so OK leaves its hidden state
            // unchanged.
            if (!WatchType.Equals("Sector") && !WatchType.Equals("MiniWatch"))
            {
                int indax = flxClassic.ColumnCollection.IndexOf("Alert");

                if (flxClassic.get_ColHidden(indax))
                {
                    listDelete.Items.Add("   " + flxClassic.get_TextMatrix(0, indax));
                    lstKeyDelete.Items.Add(flxClassic.get_ColKey(indax));
                }
                else
                {
                    listAdd.Items.Add("   " + flxClassic.get_TextMatrix(0, indax));
                    lstKeyAdd.Items.Add(flxClassic.get_ColKey(indax));
                }
            }

            ShowDialog();
        }

        /// <summary>
        /// The &gt;&gt; handler moves the left-list entries that are selected, together with the
        /// keys at the same indices, to the end of the right lists. Items are removed by value, so
        /// the first equal entry is the one removed. Nothing changes when nothing is selected.
        /// </summary>
        public void AddCols()
        {
            if (listDelete.Items.Count > 0)
            {
                itemAdd = new ArrayList();
                itemKeyAdd = new ArrayList();

                foreach (int x in listDelete.SelectedIndices)
                {
                    itemAdd.Add(listDelete.Items[x]);
                    itemKeyAdd.Add(lstKeyDelete.Items[x]);
                }
                foreach (Object item in itemAdd)
                {
                    listDelete.Items.Remove(item);
                    listAdd.Items.Add(item);
                }
                foreach (Object item in itemKeyAdd)
                {
                    lstKeyDelete.Items.Remove(item);
                    lstKeyAdd.Items.Add(item);
                }
            }
        }

        /// <summary>
        /// Mirror of AddCols for the &lt;&lt; button: it moves the selected right-hand entries and
        /// their keys back to the hidden side.
        /// </summary>
        public void RemoveCols()
        {
            if (listAdd.Items.Count > 0)
            {
                itemDelete = new ArrayList();
                itemKeyDelete = new ArrayList();

                foreach (int x in listAdd.SelectedIndices)
                {
                    itemDelete.Add(listAdd.Items[x]);
                    itemKeyDelete.Add(lstKeyAdd.Items[x]);
                }
                foreach (Object item in itemDelete)
                {
                    listAdd.Items.Remove(item);
                    listDelete.Items.Add(item);
                }
                foreach (Object item in itemKeyDelete)
                {
                    lstKeyAdd.Items.Remove(item);
                    lstKeyDelete.Items.Add(item);
                }
            }
        }
        #endregion
        #region Control Events
        private void btnDelete_Click(object sender, System.EventArgs e)
        {
            RemoveCols();
        }
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            Close();
        }
        private void btnAdd_Click(object sender, System.EventArgs e)
        {
            AddCols();
        }

        /// <summary>
        /// Applies the lists: every key on the right is shown and every key on the left is hidden.
        /// Keys are looked up by column name, so list order does not matter. Columns in neither
        /// list keep their state.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            if (watchObj != null)
            {
                watchObj.RestoreWidth();

                foreach (Object item in lstKeyAdd.Items)
                {
                    int x = flxClassic.ColumnCollection.IndexOf(item.ToString());
                    flxClassic.set_ColHidden(x, false);
                }

                foreach (Object item in lstKeyDelete.Items)
                {
                    int x = flxClassic.ColumnCollection.IndexOf(item.ToString());
                    flxClassic.set_ColHidden(x, true);
                }

                // The SymbolMarketAll column is shown whatever the lists say, so a watch keeps
                // that column even if the user moved it to the left.
                flxClassic.set_ColHidden(flxClassic.get_ColIndex("SymbolMarketAll"), false);
                // In Arabic mode the watch then applies its own widths after the visibility
                // changes.
                if (gclass.MdiTrading.Arabic) { watchObj.arabicWidth(); }
            }
            else
            {
                foreach (Object item in lstKeyAdd.Items)
                {
                    int x = flxClassic.ColumnCollection.IndexOf(item.ToString());
                    flxClassic.set_ColHidden(x, false);
                }
                foreach (Object item in lstKeyDelete.Items)
                {
                    int x = flxClassic.ColumnCollection.IndexOf(item.ToString());
                    flxClassic.set_ColHidden(x, true);
                }

                C1FlexGridClassic watchGrid = null;
                // On the non-watch path, saving happens only when a saver was given, and the
                // saver's file is closed right after each save.
                if (saveandrestre != null)
                {
                    saveandrestre.Save(formName, flxClassic, watchGrid, false);
                    saveandrestre.CloseFile();
                }
            }
            // Cancel, Escape and this Close all end ShowDialog, but only OK and Reset change the
            // grid.
            Close();

        }
        #endregion

        private void WindowPosition()
        {
            Point p = Cursor.Position;
            p = this.PointToClient(p);
            int x = p.X;
            int y = p.Y;
            this.Location = new Point(x, y);


        }

        /// <summary>
        /// KeyPreview is on, so Escape reaches this handler whichever control has focus, and it
        /// closes the dialog just as Cancel does.
        /// </summary>
        private void AddRemoveCols_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
                Close();
        }
        /// <summary>
        /// Sets each visible column's width from m_WidthDict by column name, in a forward pass and
        /// then a backward pass. A visible column that is missing from the dictionary makes the
        /// indexer throw KeyNotFoundException.
        /// </summary>
        public void widthDict()
        {
            foreach (Column col in flxClassic.ColumnCollection)
            {
                if (col.Visible)
                {
                    col.Width = m_WidthDict[col.Name];
                }
            }
            for (int k = flxClassic.ColumnCollection.Count - 1; k >= 0; k--)
            {
                Column col = flxClassic.ColumnCollection[k];
                if (col.Visible)
                {
                    col.Width = m_WidthDict[col.Name];
                }
            }
        }

        /// <summary>
        /// Restores the standard visibility and widths, then closes. Non-watch grids are also
        /// saved, when a saver was given.
        /// </summary>
        private void btnSetDefault_Click(object sender, EventArgs e)
        {
            if (watchObj != null)
            {
                // Watch branch: styles are cleared and the watch widths are restored before the
                // visibility is rebuilt.
                flxClassic.Clear(C1.Win.C1FlexGrid.ClearFlags.Style);
                watchObj.RestoreWidth();

                // Normal watches show every column that has a header caption, including Alert.
                // Sector and MiniWatch hide everything except the columns keyed 7, 10, 9 and
                // symbolMarketAll.
                if (!WatchType.Equals("Sector") && !WatchType.Equals("MiniWatch"))
                {
                    foreach (Column col in flxClassic.ColumnCollection)
                    {
                        int c = col.Index;
                        flxClassic.set_ColHidden(c, false);
                        if (flxClassic.get_TextMatrix(0, c).Equals(""))
                        {
                            flxClassic.set_ColHidden(c, true);
                        }
                    }
                }
                else
                {
                    foreach (Column col in flxClassic.ColumnCollection)
                    {
                        int c = col.Index;
                        flxClassic.set_ColHidden(c, true);
                    }
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("7"), false);
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("10"), false);
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("9"), false);
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("symbolMarketAll"), false);
                }

                // Hiding the Key column after the loops overrides whatever the loops set for it.
                if (flxClassic.ColumnCollection.Contains("Key"))
                {
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("Key"), true);
                }

                #region IF Condition to decide weather to show all fe+o columns or to hide all fe+o columns
                // This runs last, so the six F&O columns end up as b_FoHide decides, even where
                // the loops above set them otherwise.
                if (b_FoHide) { ShowFAOColumns(); }
                else { HideFAOColumns(); }
                #endregion 
            }
            else if (formName != null && formName.Name.Equals("IndexPopUp"))
            {
                // Pop-up branch: the hidden state of row 0 is read before the style clear and
                // restored afterwards if it was hidden.
                bool flag = flxClassic.get_RowHidden(0);
                flxClassic.Clear(C1.Win.C1FlexGrid.ClearFlags.Style);
                widthDict();

                // Every column is hidden here, and only the three listed below are shown again.
                foreach (Column col in flxClassic.ColumnCollection)
                {
                    int c = col.Index;

                    flxClassic.set_ColHidden(c, true);

                    if (flxClassic.get_TextMatrix(0, c).Equals(""))
                    {
                        flxClassic.set_ColHidden(c, true);
                    }
                }

                #region IF Condition to Hide keyword column
                if (flxClassic.ColumnCollection.Contains("Key"))
                {
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("Key"), true);
                }
                #endregion

                #region IF Condition to Show mentioned below columns
                // Each of these columns is shown with a fixed width only if it exists: key 40 at
                // 120, key 10 at 90 and key 11 at 70. These widths replace the ones set by
                // widthDict.
                if (flxClassic.ColumnCollection.Contains("40"))
                {
                    int c = flxClassic.ColumnCollection.IndexOf("40");
                    flxClassic.set_ColHidden(c, false);
                    flxClassic.set_ColWidth(c, 120);
                }
                if (flxClassic.ColumnCollection.Contains("10"))
                {
                    int c = flxClassic.ColumnCollection.IndexOf("10");
                    flxClassic.set_ColHidden(c, false);
                    flxClassic.set_ColWidth(c, 90);
                }
                if (flxClassic.ColumnCollection.Contains("11"))
                {
                    int c = flxClassic.ColumnCollection.IndexOf("11");
                    flxClassic.set_ColHidden(c, false);
                    flxClassic.set_ColWidth(c, 70);
                }
                #endregion

                #region Function to Restore RowHidden Value
                if (flag) { flxClassic.set_RowHidden(0, true); }
                #endregion

                #region Code to Save and Restore Column property
                // This save has no null check, so this branch relies on the form overload having
                // supplied a saver.
                C1FlexGridClassic watchGrid = null;
                saveandrestre.Save(formName, flxClassic, watchGrid, false);
                saveandrestre.CloseFile();
                #endregion
            }
            else
            {
                flxClassic.Clear(C1.Win.C1FlexGrid.ClearFlags.Style);
                // The grid-only overload of AddColumnToList gives no form, width table or saver.
                if (formName != null) { widthDict(); }

                // Plain branch: every column with a header caption is shown, including columns the
                // user had hidden, and columns with empty captions are hidden.
                foreach (Column col in flxClassic.ColumnCollection)
                {
                    int c = col.Index;
                    flxClassic.set_ColHidden(c, false);
                    if (flxClassic.get_TextMatrix(0, c).Equals(""))
                    {
                        flxClassic.set_ColHidden(c, true);
                    }
                }

                C1FlexGridClassic watchGrid = null;
                if (flxClassic.ColumnCollection.Contains("Key"))
                {
                    flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("Key"), true);
                }
                if (saveandrestre != null)
                {
                    saveandrestre.Save(formName, flxClassic, watchGrid, false);
                    saveandrestre.CloseFile();
                }

            }

            // Every branch ends here, so Reset closes the dialog. Its changes are already on the
            // grid and do not wait for OK.
            Close();
        }

        #region Show and Hide Watch FandO Columns
        /// <summary>
        /// Hides the columns keyed instType, expDate, strike, optType, 28 and 90, finding each one
        /// by name.
        /// </summary>
        public void HideFAOColumns()
        {
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("instType"), true);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("expDate"), true);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("strike"), true);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("optType"), true);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("28"), true);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("90"), true);
        }

        /// <summary>
        /// Shows the same six columns that HideFAOColumns hides. Reset calls one of the two for
        /// watch grids, depending on b_FoHide.
        /// </summary>
        public void ShowFAOColumns()
        {
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("instType"), false);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("expDate"), false);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("strike"), false);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("optType"), false);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("28"), false);
            flxClassic.set_ColHidden(flxClassic.ColumnCollection.IndexOf("90"), false);
        }
        #endregion
    }
}
