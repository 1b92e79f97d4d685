/*
 * Keeps process-wide name-to-ID tables for products and roles, plus a connection-type string, and
 * fills WinForms combo boxes and a C1 grid from them. Callers load the tables with SetProducts and
 * SetRoles before any fill or lookup; until then the tables are empty, so fills add nothing and ID
 * lookups return 0. Name-to-ID lookups use TryGetValue, while ID-to-name lookups scan every entry.
 * The tables are static, so every caller in the process sees the same data.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Classic;
using DBTransactionFrameWork;

namespace DBConnection.BL
{
    public class gBLClass
    {
        /// <summary>
        /// Product name to ID. Replaced wholesale by SetProducts and read by the grid, combo and
        /// lookup methods.
        /// </summary>
        static Dictionary<string, int> gsProduts = new Dictionary<string, int>();
        static Dictionary<string, int> gsRoles = new Dictionary<string, int>();

        /// <summary>
        /// Defaults to "MYSQL" until SetConnectionType replaces it. GetConnectionType only returns
        /// the stored value.
        /// </summary>
        private static string ConnetionType = "MYSQL";

        public static void SetProducts(Dictionary<string, int> Produts)
        {
            // Stores the caller's dictionary reference rather than a copy, so later changes the
            // caller makes to it show up here.
            gsProduts = Produts;
        }

        public static void SetRoles(Dictionary<string, int> Roles)
        {
            gsRoles = Roles;
        }
        public static void SetPrevDBConnection(string PrevRptDBSettings)
        {
            // Writes the given settings string straight into gModule.DBSettings, the setting kept
            // in that shared module.
            DBConnection.Class.gModule.DBSettings = PrevRptDBSettings;
        }

        public static void SetConnectionType(string ConnectionType)
        {
            ConnetionType = ConnectionType;
        }

        public static string GetConnectionType()
        {
            return ConnetionType;
        }

        /// <summary>
        /// The grid gets one row per product, written from row 1, so row 0 stays as the grid's
        /// own header row.
        /// </summary>
        public static void FillProductsGrid(ref C1FlexGridClassic CgdProduct)
        {
            // One row is reserved for the header. For example, three products give Rows = 4, with
            // data in rows 1 to 3.
            CgdProduct.Rows = gsProduts.Count + 1;
            int Row = 1;
            foreach (KeyValuePair<string, int> kvp in gsProduts)
            {
                if (Row != 0)
                {
                    // Columns are found by name, so the grid must already define "ProductID" and
                    // "ProductName" columns.
                    CgdProduct.set_TextMatrix(Row, CgdProduct.ColumnCollection.IndexOf("ProductID"), kvp.Value.ToString());
                    CgdProduct.set_TextMatrix(Row, CgdProduct.ColumnCollection.IndexOf("ProductName"), kvp.Key);
                }
                Row++;
            }
        }

        public static void FillProducts(ref System.Windows.Forms.ComboBox cmbProduct)
        {
            cmbProduct.Items.Clear();

            if (gsProduts.Count > 0)
            {
                foreach (string i in gsProduts.Keys)
                {
                    // Items are upper-cased copies of the keys. A selected item passed back to
                    // GetProductID is found only if it matches a stored key under the dictionary's
                    // comparer.
                    cmbProduct.Items.Add(i.ToUpper());
                }
            }
            // Sorting is switched on after the items are added, so the combo shows them in
            // alphabetical order and index 0 is the first name in that order.
            cmbProduct.Sorted = true;
            if (cmbProduct.Items.Count > 0)
            {
                cmbProduct.SelectedIndex = 0;
            }
        }

        public static int GetProductID(string Product)
        {
            int ProductID;
            // On a missing name, TryGetValue leaves ProductID at 0. The caller gets 0 and no
            // exception.
            gsProduts.TryGetValue(Product, out ProductID);
            return ProductID;
        }

        public static string GetProductName(int ProductID)
        {
            string Result = null;
            // Linear scan that returns the first key whose ID matches. Returns null when no
            // product has that ID.
            foreach (KeyValuePair<string, int> kvp in gsProduts)
            {
                if (kvp.Value == ProductID)
                {
                    Result = kvp.Key;
                    return Result;
                }
            }
            return Result;
        }

        public static int GetRoleID(string Role)
        {
            int RoleID;
            // As with products, an unknown role name yields 0.
            gsRoles.TryGetValue(Role, out RoleID);
            return RoleID;
        }

        public static string GetRoleName(int RoleID)
        {
            string Result = null;
            // The loop does not stop at a match. If several roles share an ID, the later match
            // overwrites the earlier one, and null is returned when none match.
            foreach (KeyValuePair<string, int> kvp in gsRoles)
            {
                if (kvp.Value == RoleID)
                {
                    Result = kvp.Key;
                }
            }
            return Result;
        }

        public static void FillRoles(ref System.Windows.Forms.ComboBox cmbRole)
        {
            // Unlike FillProducts, this leaves the items unsorted and sets no selected index.
            cmbRole.Items.Clear();

            if (gsRoles.Count > 0)
            {
                foreach (string i in gsRoles.Keys)
                {
                    cmbRole.Items.Add(i.ToUpper());
                }
            }
        }

        public static void GetClientType(ref System.Windows.Forms.ComboBox cmbClientType)
        {
            // The list is cleared and refilled with three fixed entries on every call, whatever
            // the role or product tables hold.
            cmbClientType.Items.Clear();
            cmbClientType.Items.Add("ALL");
            cmbClientType.Items.Add("CLI-RETAIL");
            cmbClientType.Items.Add("CLI-ONLINE");
        }
    }
}
