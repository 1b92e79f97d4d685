/*
 * Reads and writes client groups in the GROUPMASTER table and their client memberships in
 * CLIENTGROUPMAPPING, through the OleDb database held in the database field. That field must be
 * set before any call. Each method builds parameterised OleDbCommands and hands them to that
 * database, either one at a time or as a list. A bulk method replaces both tables wholesale from a
 * DataSet, using GetVal to turn missing columns and DBNull into empty strings. The other methods
 * insert, update, delete or look up single groups and mappings, and every method logs any
 * exception and reports failure as null for queries or false for writes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.OleDb;
using System.Data;
namespace mivoBex.Cache
{
    public class GroupOrder
    {
        /// <summary>
        /// Wrapper that runs every query and command in this class; nothing here assigns it, so
        /// code in the same assembly must set it first.
        /// </summary>
        internal DataBase.OledbDatabse database;
        /// <summary>
        /// Lists the code and name of every user whose ROLEID is the text '60', or returns null if
        /// the query throws.
        /// </summary>
        public DataTable GetClients()
        {
            try
            {
                DataTable dt_result = new DataTable();
                OleDbCommand command = new OleDbCommand(
                    "SELECT USERCODE,USERNAME FROM USERS WHERE " +
                    "ROLEID='60'");
                dt_result = database.getDataTable(command);
                return dt_result;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return null;
            }
        }
        #region "criteria"

        /// <summary>
        /// Replaces all group and mapping rows with the contents of dt_details, reading groups from
        /// Tables[1] and group-client pairs from Tables[2]. A DataSet with fewer than three tables
        /// throws, so the method returns false. Mappings are cleared and refilled before groups,
        /// and empty tables leave both database tables emptied.
        /// </summary>
        public bool InserGMAndUsersDetails(DataSet dt_details)
        {
            DataTable dt_group;
            DataTable dt_users;
            try
            {
                dt_group = dt_details.Tables[1];
                dt_users = dt_details.Tables[2];
                // Both DELETE statements and the INSERT statements are queued and only run
                // together at the end.
                commands.Clear();
                command = new OleDbCommand("DELETE FROM CLIENTGROUPMAPPING");
                commands.Add(command);
                foreach (DataRow row1 in dt_users.Rows)
                {
                    command = new OleDbCommand(
                   "INSERT INTO " +
                    " CLIENTGROUPMAPPING(GROUPCODE,CLIENTCODE,CLIENTNAME)VALUES" +
                       "(@GROUP_ID,@CLIENT_CODE," +
                       "@CLIENT_NAME)");
                    // GetVal turns a missing or null column into an empty string, so a user row
                    // without GROUPID still queues an insert.
                    command.Parameters.AddWithValue("@GROUP_ID", GetVal(row1, "GROUPID", dt_users));
                    command.Parameters.AddWithValue("@CLIENT_CODE", GetVal(row1, "CLIENTCODE", dt_users));
                    command.Parameters.AddWithValue("@CLIENT_NAME", GetVal(row1, "CLIENTNAME", dt_users));
                    commands.Add(command);
                }
                command = new OleDbCommand("DELETE FROM GROUPMASTER");
                commands.Add(command);
                foreach (DataRow row in dt_group.Rows)
                {
                    command = new OleDbCommand(
                      "INSERT INTO " +
                      "GROUPMASTER" +
                      "(GROUPID,GROUPCODE,GROUPNAME,EUSER)" +
                      "VALUES(@ID,@CODE,@NAME,@USER)");
                    // OleDb binds parameters in the order they are added, so these four must
                    // follow the order of the VALUES list.
                    command.Parameters.AddWithValue("@ID", GetVal(row, "GROUPID", dt_group));
                    command.Parameters.AddWithValue("@CODE", GetVal(row, "GROUPCODE", dt_group));
                    command.Parameters.AddWithValue("@NAME", GetVal(row, "GROUPNAME", dt_group));
                    command.Parameters.AddWithValue("@USER", GetVal(row, "EUSER", dt_group));

                    commands.Add(command);
                }
                // The shared list now holds two deletes plus one insert per row; for example, two
                // users and three groups give seven commands.
                database.executeCommand(commands);
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return false;
            }
        }
        /// <summary>
        /// Returns rw[fieldName], or an empty string when OrdDataTable lacks that column or the
        /// cell is DBNull. For example, a group row with no EUSER column yields "", so the
        /// parameter is still supplied.
        /// </summary>
        public object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object ls_val = null;
            string ls_emp = "";
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
            {
                ls_val = rw[fieldName];
            }
            else
            {
                ls_val = ls_emp;
            }
            return ls_val;
        }
        /// <summary>
        /// Inserts a group when IorU is "I", or renames one when it is "U". The update matches
        /// code, owner and id together, so it changes only a row that has all three. Returns false
        /// if the database call throws.
        /// </summary>
        public bool InsertOrUpdateGroupDetails(int groupId, string groupcode, string groupname,
            string usrcode, string IorU)
        {
            try
            {
                OleDbCommand command = null;
                if (IorU == "I")
                {
                    command = new OleDbCommand(
                   "INSERT INTO " +
                   "GROUPMASTER(GROUPID,GROUPCODE,GROUPNAME,EUSER) " +
                   "VALUES(@ID,@CODE,@NAME,@USERCODE)");
                    command.Parameters.AddWithValue("@ID", groupId);
                    command.Parameters.AddWithValue("@CODE", groupcode);
                    command.Parameters.AddWithValue("@NAME", groupname);
                    command.Parameters.AddWithValue("@USERCODE", usrcode);
                }
                else if (IorU == "U")
                {
                    command = new OleDbCommand(
                   "UPDATE " +
                   "GROUPMASTER " +
                   "SET GROUPNAME=@GRPNAME " +
                   "WHERE GROUPCODE=@GRPCODE " +
                   "AND EUSER=@USERCODE AND GROUPID=@ID");
                    command.Parameters.AddWithValue("@GRPNAME", groupname);
                    command.Parameters.AddWithValue("@GRPCODE", groupcode);
                    command.Parameters.AddWithValue("@USERCODE", usrcode);
                    command.Parameters.AddWithValue("@ID", groupId);
                }

                database.executeCommand(command);
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return false;
            }
        }
        /// <summary>
        /// Returns the id, code and name of each group whose EUSER equals eUsr, or null on error.
        /// </summary>
        public DataTable GetGroupDetails(string eUsr)
        {
            try
            {
                OleDbCommand command = null;
                DataTable dt_result = new DataTable();
                command = new OleDbCommand(
                   "SELECT GROUPID,GROUPCODE,GROUPNAME " +
                   "FROM GROUPMASTER " +
                   "WHERE EUSER=@USERCOED");
                command.Parameters.AddWithValue("@USERCOED", eUsr);
                dt_result = database.getDataTable(command);
                return dt_result;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return null;
            }
        }
        /// <summary>
        /// Looks up the name for a group code; only GROUPCODE is matched, so the result can hold
        /// zero or several rows.
        /// </summary>
        public DataTable GetGroupName(string groupcose)
        {
            try
            {

                OleDbCommand command = null;
                DataTable dt_result = new DataTable();
                command = new OleDbCommand(
                   "SELECT GROUPNAME " +
                   "FROM GROUPMASTER " +
                   "WHERE GROUPCODE=@COED");
                command.Parameters.AddWithValue("@COED", groupcose);
                dt_result = database.getDataTable(command);
                return dt_result;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return null;
            }
        }
        /// <summary>
        /// Queues the delete of the group row matching code, owner and id, then the delete of its
        /// mapping rows, and runs both through the list overload of executeCommand.
        /// </summary>
        public bool DeleteGroupDetails(int groupId, string groupcode, string euser)
        {
            List<OleDbCommand> lst_commands = new List<OleDbCommand>();
            try
            {
                OleDbCommand command = null;
                command = new OleDbCommand(
                    "DELETE FROM GROUPMASTER " +
                    "WHERE GROUPCODE=@GROUPCODE " +
                    "AND EUSER=@USERCODE AND GROUPID=@ID");
                command.Parameters.AddWithValue("@GROUPCODE", groupcode);
                command.Parameters.AddWithValue("@USERCODE", euser);
                command.Parameters.AddWithValue("@ID", groupId);
                lst_commands.Add(command);
                command = new OleDbCommand(
                    "DELETE " +
                    "FROM CLIENTGROUPMAPPING " +
                    "WHERE GROUPCODE=@CODE");
                // Mapping rows are matched on GROUPCODE using the groupId value, which is the same
                // value InsertUpdateClients stores in that column.
                command.Parameters.AddWithValue("@CODE", groupId);
                lst_commands.Add(command);
                database.executeCommand(lst_commands);
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return false;
            }
        }

        /// <summary>
        /// Returns the GROUPID rows for a group code, or null if the query throws.
        /// </summary>
        public DataTable GetGroupId(string groupcode)
        {
            try
            {
                DataTable dt_result = new DataTable();
                OleDbCommand command = null;
                command = new OleDbCommand(
                    "SELECT GROUPID FROM " +
                    "GROUPMASTER WHERE GROUPCODE=@GROUPCODE");
                command.Parameters.AddWithValue("@GROUPCODE", groupcode);
                dt_result = database.getDataTable(command);
                return dt_result;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return null;
            }
        }

        #endregion
        #region "criteria"
        /// <summary>
        /// Lists the clients mapped to a group by matching the integer id against GROUPCODE, the
        /// column where InsertUpdateClients stores it.
        /// </summary>
        public DataTable GetClientDetails(int groupCodeId)
        {
            try
            {
                DataTable dt_result = new DataTable();
                OleDbCommand command = null;
                command = new OleDbCommand(
                   "SELECT CLIENTCODE,CLIENTNAME FROM CLIENTGROUPMAPPING " +
                   " WHERE GROUPCODE=@GROUPCODEID");
                command.Parameters.AddWithValue("@GROUPCODEID", groupCodeId);
                dt_result = database.getDataTable(command);
                return dt_result;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return null;
            }
        }

        /// <summary>
        /// Adds one client to a group when process_now is "I", or removes every client mapping of
        /// that group when it is "D".
        /// </summary>
        public bool InsertUpdateClients(int groupId, string clientcode, string clientname,
            string process_now)
        {
            try
            {
                OleDbCommand command = null;
                if (process_now == "I")
                {
                    command = new OleDbCommand(
                        "INSERT INTO " +
                        "CLIENTGROUPMAPPING" +
                        "(GROUPCODE,CLIENTCODE,CLIENTNAME)VALUES(@ID,@CODE,@NAME)");
                }
                else if (process_now == "D")
                {
                    command = new OleDbCommand(
                        "DELETE FROM CLIENTGROUPMAPPING WHERE GROUPCODE=@ID");
                }
                // For any other process_now value, command is still null here, so this line throws
                // and the method logs the error and returns false.
                command.Parameters.AddWithValue("@ID", groupId);
                command.Parameters.AddWithValue("@CODE", clientcode);
                command.Parameters.AddWithValue("@NAME", clientname);
                database.executeCommand(command);
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex);
                return false;
            }
        }
        #endregion
        /// <summary>
        /// InserGMAndUsersDetails reuses this field for each statement it builds and collects them
        /// in commands; both fields are public, so other code can read the last queued list.
        /// </summary>
        public OleDbCommand command;
        public List<OleDbCommand> commands = new List<OleDbCommand>();
    }
}
