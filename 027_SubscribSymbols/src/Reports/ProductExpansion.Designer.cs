namespace SubscribSymbols.Reports
{
    partial class ProductExpansion
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProductExpansion));
            this.fgcProductExpansion = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextMenueSave = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.SaveColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.lblMessage = new System.Windows.Forms.Label();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            ((System.ComponentModel.ISupportInitialize)(this.fgcProductExpansion)).BeginInit();
            this.contextMenueSave.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // fgcProductExpansion
            // 
            this.fgcProductExpansion.AllowBigSelection = false;
            this.fgcProductExpansion.AllowSelection = false;
            this.fgcProductExpansion.BackColorAlternate = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcProductExpansion.BackColorBkg = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcProductExpansion.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcProductExpansion.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcProductExpansion.Cols = 4;
            this.fgcProductExpansion.ColumnInfo = resources.GetString("fgcProductExpansion.ColumnInfo");
            this.fgcProductExpansion.ContextMenuStrip = this.contextMenueSave;
            this.fgcProductExpansion.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcProductExpansion.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcProductExpansion.ExtendLastCol = true;
            this.fgcProductExpansion.FixedCols = 0;
            this.fgcProductExpansion.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcProductExpansion.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcProductExpansion.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcProductExpansion.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcProductExpansion.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcProductExpansion.Location = new System.Drawing.Point(0, 0);
            this.fgcProductExpansion.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree;
            this.fgcProductExpansion.Name = "fgcProductExpansion";
            this.fgcProductExpansion.NodeClosedPicture = null;
            this.fgcProductExpansion.NodeOpenPicture = null;
            this.fgcProductExpansion.OutlineCol = -1;
            this.fgcProductExpansion.Rows = 1;
            this.fgcProductExpansion.ShowSort = false;
            this.fgcProductExpansion.Size = new System.Drawing.Size(380, 187);
            this.fgcProductExpansion.StyleInfo = resources.GetString("fgcProductExpansion.StyleInfo");
            this.fgcProductExpansion.TabIndex = 107;
            this.fgcProductExpansion.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcProductExpansion.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // contextMenueSave
            // 
            this.contextMenueSave.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SaveColumn});
            this.contextMenueSave.Name = "contextMenueSave";
            this.contextMenueSave.Size = new System.Drawing.Size(137, 26);
            // 
            // SaveColumn
            // 
            this.SaveColumn.Name = "SaveColumn";
            this.SaveColumn.Size = new System.Drawing.Size(136, 22);
            this.SaveColumn.Text = "Save Column";
            // 
            // lblMessage
            // 
            this.lblMessage.AutoSize = true;
            this.lblMessage.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMessage.Location = new System.Drawing.Point(14, 5);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(336, 13);
            this.lblMessage.TabIndex = 108;
            this.lblMessage.Text = "*  Buying Power will be booked in the order of rows starting from top";
            this.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.fgcProductExpansion);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.lblMessage);
            this.splitContainer1.Size = new System.Drawing.Size(380, 216);
            this.splitContainer1.SplitterDistance = 187;
            this.splitContainer1.TabIndex = 109;
            // 
            // ProductExpansion
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(380, 216);
            this.Controls.Add(this.splitContainer1);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProductExpansion";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Product Expansion";
            this.Load += new System.EventHandler(this.ProductExpansion_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ProductExpansion_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.fgcProductExpansion)).EndInit();
            this.contextMenueSave.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcProductExpansion;
        private System.Windows.Forms.Label lblMessage;
        private System.Windows.Forms.ContextMenuStrip contextMenueSave;
        private System.Windows.Forms.ToolStripMenuItem SaveColumn;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private C1.Win.C1FlexGrid.CellRange range1;
        private C1.Win.C1FlexGrid.CellRange range2;
        private C1.Win.C1FlexGrid.CellRange range3;
    }
}
