/*
 * Builds and manages one named trading workspace: a borderless container form that holds its child
 * forms in a tree of nested split panels, plus the subscription and symbol-routing calls for those
 * forms. CreateForms turns a list of form names into Watch forms, then SetStyle lays them out; for
 * the splitter style, SetSplitter picks a fixed arrangement from the form count (one to six) and
 * places each form through SetSplitterForm. Show, Hide and Arrange act on the container form and
 * toggle the Watch's MBP display. Keyboard input, active-row queries and symbol lists from a
 * DataTable are passed to the Watch held in m_frmWatch, except for workspace names that are
 * excluded by switch statements. Subscription state is held in m_bSubscribed, which Subscribe sets
 * and UnSubscribe clears.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using System.Drawing;
using System.Data;
using SubscribSymbols.gclass;
namespace SubscribSymbols.MarketWatch
{
    public class Workspace
    {
        /// <summary>
        /// Top-level host for the whole layout: SetSplitter adds m_Splitter to it, and Arrange,
        /// Show and Hide move, show or hide it.
        /// </summary>
        public ContainerForm cForm;
        public string m_wrkSpcName;
        public WorkSpaceStyle m_wrkSpcStyle;
        /// <summary>
        /// Child forms in creation order; in SetSplitter the index of a form decides which panel it
        /// lands in, and the count picks the layout.
        /// </summary>
        public System.Collections.ArrayList m_wrkSpcForms;
        /// <summary>
        /// Refers to the very list passed to CreateForms, and SetSplitter checks its first entry
        /// against "Watch" to choose between layout variants.
        /// </summary>
        System.Collections.ArrayList m_wrkSpcFormNames;
        public bool m_bVisibleInTab;
        /// <summary>
        /// Set by Subscribe before it does any work and cleared by UnSubscribe, so a second
        /// Subscribe call does nothing until UnSubscribe has run.
        /// </summary>
        public bool m_bSubscribed;
        public bool m_bConditional;
        public bool m_bCustomWsp;
        public bool m_bFAODetailsWsp;
        public bool m_bSymbolChart;

        Dictionary<string, List<CiRecord>> a_Dictionary = new Dictionary<string, List<CiRecord>>();

        public SubscribSymbols.gclass.MdiTrading m_frmMdi;

        public SplitContainer m_Splitter;
        /// <summary>
        /// Extra splitters nested inside m_Splitter, created once with (form count - 2) entries;
        /// for example, 5 forms give 3 child splitters named "0", "1" and "2".
        /// </summary>
        public SplitContainer[] m_ChildSplitters = null;
        /// <summary>
        /// Set the first time child splitters are made, so later SetSplitter calls reuse the array
        /// that was sized on that first call.
        /// </summary>
        bool m_bCreateChildSplitters;
        /// <summary>
        /// Passed as the distance of horizontal splits, so it sets the height of the top row in
        /// layouts whose first form is a Watch.
        /// </summary>
        int M_SPLITTERWIDTH = 537; // Based on Blotter's screen resolution, in general

        public String GetName(){
            return this.m_wrkSpcName;
        }

        public WorkSpaceStyle GetStyle(){
            return this.m_wrkSpcStyle;
        }

        public string m_TopRankExchange = "";
        public string m_TopRankInstType = "";
        public List<gclass.SelectedSymbol> a_SymAddToWatch = new List<gclass.SelectedSymbol>();  // Symbols to add to Watch from Workspace or Grid
        public List<int> a_SymDeleteFrmWatch = new List<int>();  // Symbols to delete from watch based on Exchange, Defered Prev , Force Close

        public static Dictionary<string, int> FormPriority = new Dictionary<string, int>();

        /// <summary>
        /// Sets up the container form at zero size with its control box hidden, and a fill-docked,
        /// movable main splitter; no child forms exist until CreateForms is called.
        /// </summary>
        public Workspace(SubscribSymbols.gclass.MdiTrading frmMdi, string strWrkSpcName, WorkSpaceStyle WrkSpcStyle)
        {
            // Any exception while building the container or splitter is caught and dropped, so the
            // object is still returned with whatever was set before the failure.
            try
            {
                this.m_bVisibleInTab = true;
                this.m_frmMdi = frmMdi;
                this.m_wrkSpcName = strWrkSpcName;
                this.m_wrkSpcStyle = WrkSpcStyle;
                this.m_wrkSpcForms = new System.Collections.ArrayList();
                this.cForm = new ContainerForm();
                this.cForm.ControlBox = false;
                this.cForm.Size = new Size(0, 0);
                this.m_Splitter = new SplitContainer();
                this.m_Splitter.Dock = DockStyle.Fill;
                this.m_Splitter.BringToFront();
                // A zero minimum lets the second panel shrink to nothing, which the one-form
                // layout relies on when the splitter sits at the far edge.
                this.m_Splitter.Panel2MinSize = 0;
                this.m_Splitter.BorderStyle = BorderStyle.FixedSingle;
                this.m_Splitter.IsSplitterFixed = false;
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Builds a workspace that is hidden from the tabs and flagged as a FAO-details workspace;
        /// cForm, m_Splitter and m_wrkSpcForms stay null, so Show, Hide, SetSplitter, Subscribe and
        /// UnSubscribe need the other constructor.
        /// </summary>
        public Workspace(SubscribSymbols.gclass.MdiTrading frmMdi)
        {
            this.m_bVisibleInTab = false;
            this.m_frmMdi = frmMdi;
            this.m_wrkSpcName = "";
            this.m_bFAODetailsWsp = true;
        }


        public void SetTopRankingExchange(string strExchange, string InstType)
        {
            this.m_TopRankExchange = strExchange;
            this.m_TopRankInstType = InstType;
        }

        /// <summary>
        /// Creates one Watch for each "Watch" entry in FormsList, ignores other names, and then
        /// applies the layout style when at least one form was made.
        /// </summary>
        public void CreateForms(System.Collections.ArrayList FormsList)
        {
            // With an empty list, a workspace named "Classic" gets a single Watch; this adds to
            // the caller's own list object.
            if (FormsList.Count == 0)
            {
                switch (m_wrkSpcName)
                {
                    case "Classic":
                        FormsList.Add("Watch");
                        break;
                }
            }
            m_wrkSpcFormNames = new System.Collections.ArrayList();
            // From here on, the names list and the caller's FormsList are the same object, so
            // later changes to either show in both.
            m_wrkSpcFormNames = FormsList;
            foreach (string S in FormsList)
            {
                Watch w;
                switch (S)
                {
                    case "Watch":
                        w = new Watch(this.m_frmMdi);
                        w.SetWorkSpace(this);
                        // The count is taken over all names, not just Watch entries; with 1 to 3
                        // names each Watch opens in its expanded view.
                        if (FormsList.Count < 4)
                            w.BtnExpandView();
                        this.m_wrkSpcForms.Add(w);
                        // Each Watch overwrites this field, so with several Watch entries the last
                        // one created becomes the workspace's Watch.
                        this.m_frmWatch = w;
                        break;
                }
            }

            if (this.m_wrkSpcForms.Count != 0)
                this.SetStyle();
        }

        /// <summary>
        /// STYLE_SPLITTER builds the split-panel layout; every other style calls SetCascade, whose
        /// body is empty, so those forms are not arranged here.
        /// </summary>
        public void SetStyle()
        {
            switch (this.m_wrkSpcStyle)
            {
                case WorkSpaceStyle.STYLE_SPLITTER:
                    this.SetSplitter();
                    break;
                default:
                    this.SetCascade();
                    break;
            }
        }

        public void SetCascade() { }

        #region SetSplitter
        /// <summary>
        /// Places one form in one panel of a splitter and optionally nests that splitter in a panel
        /// of a parent. Orientation, width and distance are applied only on panel-1 calls, so
        /// panel-2 calls just add the form and ignore the numbers passed. Callers therefore set up
        /// a splitter with a panel-1 call before filling its panel 2.
        /// </summary>
        public void SetSplitterForm(SplitContainer splitter, Orientation splitOrnt, int splitDst, int splitWidth, int splitPanel, Form frm, SplitContainer parentSplitter, int parentPanel)
        {
            if (splitPanel == 1)
            {
                splitter.Orientation = splitOrnt;
                // The passed width is applied first, so the passed distance is set on a splitter
                // that already has its new size.
                splitter.Width = splitWidth;
                splitter.SplitterDistance = splitDst;
            }

            // A null form lets a caller set only the geometry of a splitter that holds nested
            // splitters instead of forms.
            if (frm != null)
            {
                if (splitPanel == 1)
                    splitter.Panel1.Controls.Add(frm);
                else
                    splitter.Panel2.Controls.Add(frm);
            }
            // Nesting happens here, so one call both fills panel 1 of a child splitter and hangs
            // that child inside the given panel of its parent.
            if (parentSplitter != null)
            {
                if (parentPanel == 1)
                    parentSplitter.Panel1.Controls.Add(splitter);
                else
                    parentSplitter.Panel2.Controls.Add(splitter);
            }
            // Re-enabled on every call, so a caller that wants a locked splitter, as the one-form
            // case does, must set IsSplitterFixed after this method returns.
            splitter.IsSplitterFixed = false;
        }

        /// <summary>
        /// Puts the main splitter in the container, readies every form for embedding, creates child
        /// splitters for more than two forms, and then wires a fixed layout for 1 to 6 forms; any
        /// other count places no forms. Any exception is caught and dropped, so a failure partway
        /// through leaves the layout as far as it got.
        /// </summary>
        public void SetSplitter()
        {
            try
            {
                this.cForm.Controls.Add(this.m_Splitter);

                // Only the "Googly" workspace gets a red warning strip along the bottom of the
                // container.
                if (this.m_wrkSpcName.Equals("Googly"))
                {
                    Label lbl = new Label();
                    // Error code 2 from the shared error-code table supplies the banner text when
                    // present; otherwise the built-in text is used.
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(2))
                    {
                        lbl.Text = MdiTrading.ErrCodes.m_Errorcode[2];
                    }
                    else
                    {
                        lbl.Text = "GOOGLY orders are at your own risk. FLIP will not be liable for any issues arising with GOOGLY";
                    }
                    lbl.AutoSize = true;
                    lbl.BackColor = Color.Red;
                    lbl.Font = new Font("Tahoma", 10.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
                    lbl.ForeColor = Color.White;
                    lbl.TextAlign = ContentAlignment.MiddleCenter;
                    Panel pnl = new Panel();
                    cForm.Controls.Add(pnl);
                    pnl.Height = 20;
                    pnl.BackColor = Color.Red;
                    pnl.Dock = DockStyle.Bottom;
                    pnl.Controls.Add(lbl);
                    pnl.Show();
                    // WinForms docks controls in reverse z-order, so sending the panel to the back
                    // lets it claim the bottom strip before the fill-docked splitter takes the
                    // remaining space.
                    pnl.SendToBack();
                }

                foreach (Form f in this.m_wrkSpcForms)
                {
                    // A Form must stop being top-level before it can be added to another control's
                    // Controls; it is then docked to fill its panel with no border.
                    f.TopLevel = false;
                    f.Dock = DockStyle.Fill;
                    f.FormBorderStyle = FormBorderStyle.None;
                    f.Show();
                }

                // Forms beyond the first two each need one more nested splitter, because every
                // splitter holds two panels.
                if (this.m_wrkSpcForms.Count > 2 && !this.m_bCreateChildSplitters)
                {
                    this.m_bCreateChildSplitters = true;
                    int a_TotalSplFiltters = this.m_wrkSpcForms.Count - 2;
                    this.m_ChildSplitters = new SplitContainer[a_TotalSplFiltters];
                    for (int i = 0; i < a_TotalSplFiltters; i++)
                    {
                        this.m_ChildSplitters[i] = new SplitContainer();
                        this.m_ChildSplitters[i].Name = i.ToString();
                        this.m_ChildSplitters[i].Dock = DockStyle.Fill;
                        this.m_ChildSplitters[i].Panel2MinSize = 0;
                        this.m_ChildSplitters[i].BorderStyle = BorderStyle.FixedSingle;
                    }
                }

                // In WinForms, Vertical orientation puts panels side by side and the distance is a
                // width; Horizontal stacks them and the distance is a height.
                switch (this.m_wrkSpcForms.Count)
                {
                    case 1:
                        // Distance equal to the full width pushes the bar to the right edge, so
                        // the only form fills the view and the bar is locked.
                        this.SetSplitterForm(this.m_Splitter, Orientation.Vertical, this.m_Splitter.Width, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], null, 0);
                        m_Splitter.IsSplitterFixed = true;
                        break;
                    case 2:
                        int SplitterWidth;
                        // When the first name is "Watch", the top pane is 537 high; otherwise the
                        // height is halved, so a 600-high splitter puts the bar at 300.
                        if (this.m_wrkSpcFormNames[0].Equals("Watch"))
                            SplitterWidth = this.M_SPLITTERWIDTH;
                        else
                            SplitterWidth = this.m_Splitter.Height / 2;
                        this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, SplitterWidth, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], null, 0);
                        this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, 0, 0, 2, (Form)this.m_wrkSpcForms[1], null, 0);
                        break;
                    case 3:
                        // "MiniWatch", or a first form that is not a Watch, gives three columns:
                        // form 0 in the left third and child 0 splitting the rest in half for
                        // forms 1 and 2. Otherwise form 0 sits in a 537-high top row and the
                        // bottom row is split at a third for forms 1 and 2.
                        if (this.m_wrkSpcName.Equals("MiniWatch") || !this.m_wrkSpcFormNames[0].Equals("Watch"))
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Vertical, this.m_Splitter.Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, this.m_ChildSplitters[0].Width / 2, this.m_Splitter.Panel2.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[2], null, 0);
                        }
                        else
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, this.M_SPLITTERWIDTH, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, this.m_ChildSplitters[0].Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[2], null, 0);
                        }
                        break;
                    case 4:
                        // Fixed 100-pixel width for form 0 on the left of the top row in the Watch
                        // variant.
                        int i = 100;
                        // Both variants make a two-row grid: child 0 fills the top row with forms
                        // 0 and 3, and child 1 fills the bottom row with forms 1 and 2. The Watch
                        // variant uses a 537-high top row, the other one half the height.
                        if (this.m_wrkSpcFormNames[0].Equals("Watch"))
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, this.M_SPLITTERWIDTH, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, i, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_ChildSplitters[1].Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[2], null, 0);

                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[3], null, 0);
                        }
                        else
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, this.m_Splitter.Height / 2, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, this.m_ChildSplitters[0].Width / 2, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_ChildSplitters[1].Width / 2, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[2], null, 0);

                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[3], null, 0);
                        }
                        break;
                    case 5:
                        // Watch variant: the top row is 537 high, form 0 is 775 wide on its left,
                        // and child 2 stacks forms 3 and 4 on its right; the bottom row is split
                        // at a third for forms 1 and 2.
                        if (this.m_wrkSpcFormNames[0].Equals("Watch"))
                        {
                            int i1 = this.M_SPLITTERWIDTH;
                            int iC1 = this.m_Splitter.Width / 3 * 2;
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, i1, this.m_Splitter.Width, 1, null, null, 0);
                            // This first call only sizes child 0; the next call repeats the same
                            // geometry and adds form 0, then nests child 0 in the top row.
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 775, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 775, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_ChildSplitters[1].Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[2], null, 2);

                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Horizontal, this.m_ChildSplitters[2].Height / 2, this.m_ChildSplitters[0].Panel2.Width, 1, (Form)this.m_wrkSpcForms[3], this.m_ChildSplitters[0], 2);
                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Horizontal, 0, 0, 2, (Form)this.m_wrkSpcForms[4], null, 0);
                        }
                        else
                        {
                            // Other variant: a 295-high top row holds form 0 and form 4 side by
                            // side. The bottom row has form 1 in its left third, and child 2
                            // splits the rest in half for forms 2 and 3.
                            int i1 = 295;
                            int iC1 = this.m_ChildSplitters[0].Width / 2;

                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, i1, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, iC1, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_ChildSplitters[1].Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);
                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, this.m_ChildSplitters[2].Width / 2, this.m_ChildSplitters[1].Panel2.Width, 1, (Form)this.m_wrkSpcForms[2], this.m_ChildSplitters[1], 2);
                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[3], null, 0);

                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 0, 0, 2, (Form)this.m_wrkSpcForms[4], null, 0);
                        }
                        break;
                    case 6:
                        // Row height and first-column width: "Sector" uses half the height and a
                        // third of the width; other workspaces use the 537 Watch height and two
                        // thirds of the width. For example, a 900-wide splitter gives 300 or 600.
                        int iR1, iC2;
                        if (this.m_wrkSpcName.Equals("Sector"))
                        {
                            iR1 = this.m_Splitter.Height / 2;
                            iC2 = this.m_Splitter.Width / 3;
                        }
                        else
                        {
                            iR1 = this.M_SPLITTERWIDTH; //*** Watch width
                            iC2 = this.m_Splitter.Width / 3 * 2;
                        }
                        // When the application name matches and the workspace is not "Sector",
                        // fixed widths of 775, 234 and 85 replace the computed ones. Either way,
                        // the top row is form 0 plus child 3, and the bottom row is form 1 plus
                        // child 2 holding forms 2 and 3.
                        if (MdiTrading.AppName.Equals("Flip") && !this.m_wrkSpcName.Equals("Sector"))
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, iR1, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 775, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, 775, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, 234, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, 234, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);

                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, 85, this.m_ChildSplitters[1].Panel2.Width, 1, (Form)this.m_wrkSpcForms[2], this.m_ChildSplitters[1], 2);
                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, 85, this.m_ChildSplitters[2].Width, 2, (Form)this.m_wrkSpcForms[3], null, 0);
                        }
                        else
                        {
                            this.SetSplitterForm(this.m_Splitter, Orientation.Horizontal, iR1, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, iC2, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[0], Orientation.Vertical, iC2, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[0], this.m_Splitter, 1);

                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_Splitter.Width / 3, this.m_Splitter.Width, 1, null, null, 0);
                            this.SetSplitterForm(this.m_ChildSplitters[1], Orientation.Vertical, this.m_Splitter.Width / 3, this.m_Splitter.Width, 1, (Form)this.m_wrkSpcForms[1], this.m_Splitter, 2);

                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, this.m_ChildSplitters[2].Width / 2, this.m_ChildSplitters[1].Panel2.Width, 1, (Form)this.m_wrkSpcForms[2], this.m_ChildSplitters[1], 2);
                            this.SetSplitterForm(this.m_ChildSplitters[2], Orientation.Vertical, this.m_ChildSplitters[2].Width / 2, this.m_ChildSplitters[2].Width, 2, (Form)this.m_wrkSpcForms[3], null, 0);
                        }
                        // Child 3 fills the right of the top row with forms 4 and 5, side by side
                        // for "Sector" and stacked for every other name.
                        if (this.m_wrkSpcName.Equals("Sector"))
                            this.SetSplitterForm(this.m_ChildSplitters[3], Orientation.Vertical, this.m_ChildSplitters[3].Width / 2, this.m_ChildSplitters[0].Panel2.Width, 1, (Form)this.m_wrkSpcForms[4], this.m_ChildSplitters[0], 2);
                        else
                            this.SetSplitterForm(this.m_ChildSplitters[3], Orientation.Horizontal, this.m_ChildSplitters[3].Height / 2, this.m_ChildSplitters[0].Panel2.Width, 1, (Form)this.m_wrkSpcForms[4], this.m_ChildSplitters[0], 2);

                        // Panel-2 call, so only form 5 is added and the zeros are ignored.
                        this.SetSplitterForm(this.m_ChildSplitters[3], Orientation.Horizontal, 0, 0, 2, (Form)this.m_wrkSpcForms[5], null, 0);
                        break;
                }
            }
            catch (Exception) { }
        }
        #endregion
        #region Calc Watch width when Splitter movece
        /// <summary>
        /// In Arabic mode, while a vertical splitter is dragged, hands spare panel width to the
        /// first visible grid column of a Watch. Spare width is panel width minus the grid's total
        /// column width minus 25. The left Watch is tried first; when it has none, both Watches are
        /// restored and the right one gets any spare.
        /// </summary>
        private void Workspace_SplitterMoving(object sender, SplitterEventArgs e)
        {

            if (MdiTrading.Arabic)
            {
                SplitContainer spl = (SplitContainer)sender;
                if (spl.Orientation == Orientation.Vertical)
                {

                    int wt1 = 0, wt2 = 0;
                    Watch w1 = null, w2 = null;
                    if ((!this.m_wrkSpcName.Equals("TopRankings")) && spl.Panel1.Controls.Count > 0)
                    {
                        // Watches are looked up by the control name "Watch"; when the left panel
                        // has controls but none with that name, the method stops.
                        w1 = (Watch)spl.Panel1.Controls["Watch"];
                        if (w1 == null)
                            return;

                        // For example, with a splitter distance of 800 and grid columns totalling
                        // 700, 800 - 700 - 25 leaves 75 pixels to add to the first visible column.
                        wt1 = spl.SplitterDistance - w1.getTotalWidth() -25;
                    }
                    if (spl.Panel2.Controls.Count > 0 && spl.Panel2.Controls[0] is SplitContainer)
                    {

                        SplitContainer innerSpl = (SplitContainer)spl.Panel2.Controls[0];
                        if (!this.m_wrkSpcName.Equals("TopRankings"))
                            w2 = ((Watch)innerSpl.Panel1.Controls["Watch"]);

                        // With a nested splitter on the right, the right width is taken as panel 1
                        // plus the inner left panel minus the distance, which gives about the
                        // inner left panel's width.
                        wt2 = spl.Panel1.Width + innerSpl.Panel1.Width - spl.SplitterDistance;
                    }
                    else if (spl.Panel2.Controls.Count > 0)
                    {
                        if (!this.m_wrkSpcName.Equals("TopRankings"))
                        {
                            w2 = ((Watch)spl.Panel2.Controls["Watch"]);
                        }
                        wt2 = spl.Width - spl.SplitterDistance;
                    }


                    // For "TopRankings" both Watches stay null, so the widths are computed but no
                    // column changes.
                    if (wt1 > 0)
                    {
                        if (w1 != null)
                        {
                            foreach (C1.Win.C1FlexGrid.Column c in w1.fgcMarketAll.ColumnCollection)
                            {
                                if (c.Visible == true)
                                {
                                    c.Width = c.Width + wt1;
                                    break;
                                }
                            }
                            if (w2 != null)
                            {
                                w2.RestoreWidth();
                                w2.arabicWidth();
                            }
                        }
                    }
                    else
                    {
                        if (w1 != null)
                        {
                            w1.RestoreWidth();
                            w1.arabicWidth();
                        }
                        if (w2 != null)
                        {
                            w2.RestoreWidth();
                            // Reuses wt1 for the right side: for example, with a 600 right width
                            // and columns totalling 500, 600 - 500 - 25 gives 75.
                            wt1 = (wt2 - w2.getTotalWidth()) - 25;
                            
                            if (wt1 > 0)
                            {
                                foreach (C1.Win.C1FlexGrid.Column c in w2.fgcMarketAll.ColumnCollection)
                                {
                                    if (c.Visible == true)
                                    {
                                        c.Width = c.Width + wt1;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }  
        #endregion
        public void ChildFormClosing()
        {
        }

        public void ReleaseSplitter()
        {
        }

        /// <summary>
        /// Resets the container to origin and zero size only when its size-changed flag is not set,
        /// then shows it and turns on the Watch's MBP display.
        /// </summary>
        public void Show()
        {
            if (!this.cForm.b_SizeChanged)
            {
                this.Arrange();                
            }
            
            this.cForm.Visible = true;            
            if (m_frmWatch != null)
                m_frmWatch.ShowHideMBP(true);
        }

        /// <summary>
        /// Marks the workspace subscribed first, so the names in the switch count as subscribed
        /// even though they return without subscribing any form.
        /// </summary>
        public void Subscribe()
        {
            if (!this.m_bSubscribed)
            {
                this.m_bSubscribed = true;
                switch (this.m_wrkSpcName)
                {
                    case "TopRankings":
                        return;
                    case "Symbol View":
                        return;
                    case "MultiView":
                        return;
                    case "MarketRoundup":
                        return;
                    case "Batch Order":
                        return;
                } //End of Switch
                // Only forms named "Announcements" are subscribed here; Watch forms are not
                // started by this loop.
                foreach (Form f in this.m_wrkSpcForms)
                {
                    switch (f.Name)
                    {
                        case "Announcements":
                            Announcements ann = (Announcements)f;
                            ann.InitialSubscribe(); 
                            break;
                        
                    }
                }
            }
        }

        /// <summary>
        /// Reverses Show: hides the container and turns off the Watch's MBP display, while
        /// subscriptions stay in place.
        /// </summary>
        public void Hide()
        {
            this.cForm.Hide();
            if (m_frmWatch != null)
                m_frmWatch.ShowHideMBP(false);
        }

        /// <summary>
        /// Moves the container to the top-left corner at zero size and brings it to the front.
        /// </summary>
        public void Arrange()
        {
            this.cForm.Left = 0;
            this.cForm.Top = 0;
            this.cForm.Size = new Size(0, 0);
            this.cForm.BringToFront();
        }

        public void OnSelectedRowChange(SubscribSymbols.gclass.CiRecord a_rec, bool IsShowchart)
        {
        }

        #region OnMdintexchange changed from derivatives on blotter select
        public void OnMdiIndexChange(SubscribSymbols.gclass.SelectedSymbol a_Symbol)
        {
        }
        #endregion
        public void OnSymbolChangeForSymbolDetails(SubscribSymbols.gclass.CiRecord a_Rec)
        {
        }


        public void OnMultiView_SymbolAdd()
        {
        }

        /// <summary>
        /// Sends a key event to the Watch's KeyDown handler with a null sender, unless the
        /// workspace name is in the excluded list or there is no Watch.
        /// </summary>
        public void AddSymbolToWatch(KeyEventArgs e)
        {
            switch (this.m_wrkSpcName)
            {
                case "TopRankings":
                case "MultiView":
                case "Graph":
                case "MarketRoundup":
                case "Customer Care":
                case "Company Profile":
                case "Start Page":
                case "Batch Order":
                    return;
            } //End of Switch
            if (m_frmWatch != null)
            {
                m_frmWatch.Watch_KeyDown(null, e);
            }
        }
        public Watch m_frmWatch;
        public Announcements m_frmAnnouncements;
        public Form m_WrkGooglyForm;
        public Watch GetWatch()
        {
            return this.m_frmWatch;
        }


        public void GooglyClosingFocus()
        {
        }
        /// <summary>
        /// Returns null for every name in the two case groups, and for any workspace without a
        /// Watch; otherwise the Watch's active row is returned.
        /// </summary>
        public CiRecord GetActiveRow()
        {
            CiRecord ret;
            switch (this.m_wrkSpcName)
            {

                case "MarketRoundup":
                case "Customer Care":
                case "Start Page":
                case "Batch Order":
                case "Googly":
                    ret = null;
                    break;
                case "Graph":
                case "Symbol View":
                case "MultiView":
                    ret = null;
                    break;
                default:
                    if (m_frmWatch != null)
                    {
                        ret = m_frmWatch.GetActiveRow();
                    }
                    else
                    {
                        ret = null;
                    }
                    break;
            }//End of switch
            return ret;
        }
        public void Close()
        {
        }

        /// <summary>
        /// Runs whatever the flag says: Announcements forms unsubscribe, Watch forms stop
        /// subscribing, and the flag is then cleared so Subscribe can run again.
        /// </summary>
        public void UnSubscribe()
        {
            foreach (Form f in this.m_wrkSpcForms)
            {
                switch (f.Name)
                {
                    case "Announcements":
                        Announcements ann = (Announcements)f;
                        ann.UnSubscribe(); break;
                    
                    case "Watch":
                        Watch w = (Watch)f;
                        w.StopSubscribe(); break;
                    default:
                        break;
                }
            }
            this.m_bSubscribed = false;
        }
        #region getsymbols 
        /// <summary>
        /// Returns the cell value when the table has the column and the cell is not DBNull, and an
        /// empty string otherwise, so callers can test ToString() against "".
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object retVal = null;
            String strVal = "";
            // The column check runs first, and && skips the row indexer for a missing column, so
            // the indexer never sees that name.
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
            {
                retVal = rw[fieldName];
            }
            else
            {
                retVal = strVal;
            }
            return retVal;
        }
        /// <summary>
        /// Rebuilds the add list from the table's rows and passes it, together with the delete
        /// list, to the Watch; m_frmWatch must already be set by CreateForms.
        /// </summary>
        public void GetSymbols(DataTable dTable)
        {
            gclass.ExchangeHelper exchHelper;

            String strExchange = "";
            String strStarts = "";
            this.a_SymAddToWatch.Clear();
            if (dTable.Rows.Count > 0)
            {
                foreach (DataRow rw in dTable.Rows)
                {
                    gclass.SelectedSymbol rec = new gclass.SelectedSymbol();
                    if (GetVal(rw, "SECURITYCODE", dTable).ToString() != "") { rec.strSymbol = rw["SECURITYCODE"].ToString(); }
                    if(GetVal(rw, "VENUECODE", dTable).ToString() != "") { rec.strExchange = rw["VENUECODE"].ToString(); }
                    if(GetVal(rw, "INSTRUMENTTYPE", dTable).ToString() != "") { rec.strInstType = rw["INSTRUMENTTYPE"].ToString(); }
                    if(GetVal(rw, "EXPIRATIONDATE", dTable).ToString() != "") { rec.strExpDate = rw["EXPIRATIONDATE"].ToString(); }
                    if(GetVal(rw, "STRIKEPRICE", dTable).ToString() != "") { rw["STRIKEPRICE"].ToString(); }
                    if(GetVal(rw, "CALLPUT", dTable).ToString() != "") { rec.strOptType = rw["CALLPUT"].ToString(); }
                    // STYLE is appended to CALLPUT, so 'C' and 'A' give "CA"; with no CALLPUT the
                    // field gets STYLE alone.
                    if (GetVal(rw, "STYLE", dTable).ToString() != "") { rec.strOptType += rw["STYLE"].ToString(); }
                    if(GetVal(rw, "SERIES", dTable).ToString() != "") { rec.strSeries = rw["SERIES"].ToString(); }
                    strExchange = GetVal(rw, "VENUECODE", dTable).ToString();
                    strStarts = GetVal(rw, "SECURITYCODE", dTable).ToString();
                    // A row is kept only if its venue is a current exchange of type "CM" and its
                    // security code is in that exchange's CM symbol list.
                    if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                    {
                        exchHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExchange];
                        if (exchHelper.SetGetExgType.Equals("CM") && exchHelper.GetSymbolListCM().ContainsKey(strStarts))
                        {                           
                                    this.a_SymAddToWatch.Add(rec);                                
                        }
                    }
                }
            }
            // Called even when no rows matched, so the Watch then receives an empty add list.
            this.m_frmWatch.AddSymbolsToWatch(this.a_SymAddToWatch,this.a_SymDeleteFrmWatch);
        }
        #endregion

    }
} //End of Namespace
