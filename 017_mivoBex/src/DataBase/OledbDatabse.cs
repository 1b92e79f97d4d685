using System;
using System.Collections.Generic;
using System.Text;
using System.Data.OleDb;
using System.IO;
using System.Data;
using System.Reflection;
using System.Data.Sql;
using mivoBex.FBLogging;

namespace mivoBex.DataBase
{
    public class OledbDatabse
    {
        #region Private fields
        /* Define variables: commandTimeOut, connection_string(set) & database_filename (set) */
        private const Int32 commandTimeOut = 25000;
        private string connection_string;
        private string database_filename;
        #endregion

        #region Public properties
        /* Define public properties: ConnectionString */
        public string ConnectionString { set { this.connection_string = value; } }
        #endregion

        #region Public methods
        /// <summary>
        /// Create database connection
        /// </summary>
        /// <param name="Provider">Provider of database</param>
        /// <param name="UserID">User Id of database</param>
        /// <param name="Password">Password of database</param>
        /// <param name="DatabaseName">Name of database</param>
        /// <param name="Mode">Provider mode of database</param>
        public void SetConnectionString(string Provider, string UserID, string Password, string DatabaseName, string Mode)
        {
            /* Create string from parameters */
            StringBuilder connectionStringBuilder = new StringBuilder();
            // The values go in unescaped, in the order password, user, source, mode. A value
            // holding ';' or '=' would change the meaning of the connection string.
            connectionStringBuilder.AppendFormat("Provider={0};Jet OLEDB:Database Password={1};User ID={2};Data Source={3};Mode={4}", Provider, Password, UserID, DatabaseName, Mode);
            connection_string = connectionStringBuilder.ToString();
            // CompactAccessDB deletes and replaces this file. The ConnectionString setter does not
            // assign it, so a connection string set that way leaves it unset.
            database_filename = DatabaseName;
        }

        /// <summary>
        /// Creates new database connection
        /// </summary>
        /// <returns>New database connection</returns>
        public OleDbConnection getNewConnection()
        {
            /* Create new connection and open it */
            OleDbConnection newConnection = new OleDbConnection(connection_string);
            newConnection.Open();
            return newConnection;
        }

        /// <summary>
        /// Returns dataset from database
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <param name="TableName">Table name</param>
        /// <returns>Dataset</returns>
        public DataSet getDataSet(OleDbCommand command, string TableName)
        {
            /* Create new dataset */
            DataSet theDataSet = new DataSet();
            // The connection closes when the block ends. The filled DataSet stays usable without
            // it.
            using (OleDbConnection connection = getNewConnection())
            {
                /* Create adapter, associate it with the connection and Fill the dataset with the table */
                OleDbDataAdapter adapter = new OleDbDataAdapter(command);
                command.Connection = connection;
                command.CommandType = CommandType.Text;
                command.CommandTimeout = commandTimeOut;
                adapter.Fill(theDataSet, TableName);
            }
            return theDataSet;
        }

        /// <summary>
        /// Returns data table from database
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <returns>Datatable</returns>
        public DataTable getDataTable(OleDbCommand command)
        {
            /* Create new dataset */
            DataSet theDataSet = new DataSet();
            using (OleDbConnection connection = getNewConnection())
            {
                /* Create adapter, associate it with the connection and Fill the dataset with the table */
                OleDbDataAdapter adapter = new OleDbDataAdapter(command);
                // CommandType is left as the caller set it, unlike the other query methods.
                command.Connection = connection;
                command.CommandTimeout = commandTimeOut;
                adapter.Fill(theDataSet, "Table");
            }
            /* Return Datatable */
            return theDataSet.Tables[0];

        }

        /// <summary>
        /// Returns data reader from database
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <returns>OleDbDataReader</returns>
        public OleDbDataReader getDataReader(OleDbCommand command)
        {
            /* get new connection and associate it to command */
            command.Connection = getNewConnection();
            command.CommandType = CommandType.Text;
            command.CommandTimeout = commandTimeOut;
            // The caller owns the reader and the open connection in command.Connection, and must
            // close both. Closing only the reader leaves the connection open, because no
            // CommandBehavior is passed.
            OleDbDataReader reader = command.ExecuteReader();
            /* Return data reader */
            return reader;
        }

        /// <summary>
        /// Returns Single string value from database
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <returns>String</returns>
        public string getSingleString(OleDbCommand command)
        {
            object newScalar;
            using (OleDbConnection connection = getNewConnection())
            {
                command.Connection = connection;
                command.CommandType = CommandType.Text;
                command.CommandTimeout = commandTimeOut;
                newScalar = command.ExecuteScalar();
            }
            // Only DBNull maps to "". When no row comes back the scalar is null and the cast
            // returns null. A non-string value such as a number throws InvalidCastException.
            if (newScalar != System.DBNull.Value)
            {
                return (string)newScalar;
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Returns Single long value from database
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <returns>long</returns>
        public long getSingleLong(OleDbCommand command)
        {
            object newScalar;
            using (OleDbConnection connection = getNewConnection())
            {
                command.Connection = connection;
                command.CommandType = CommandType.Text;
                command.CommandTimeout = commandTimeOut;
                newScalar = command.ExecuteScalar();
            }
            // No row or a DBNull value gives -1.
            if (newScalar == null || newScalar == System.DBNull.Value)
                return -1;
            else
                return Int64.Parse(newScalar.ToString());
        }

        /// <summary>
        /// To execure database operation(Insert, Delete, Update) commands
        /// </summary>
        /// <param name="command">OleDB command</param>
        /// <returns>Integer</returns>
        public int executeCommand(OleDbCommand command)
        {
            int rowsaffected;
            using (OleDbConnection connection = getNewConnection())
            {
                command.Connection = connection;
                command.CommandType = CommandType.Text;
                command.CommandTimeout = commandTimeOut;
                /* handle null values */
                foreach (OleDbParameter p in command.Parameters)
                {
                    // OleDb rejects a parameter whose Value is null, reporting that it has no
                    // default value. DBNull sends SQL NULL instead.
                    if (p.Value == null)
                    {
                        p.Value = System.DBNull.Value;
                    }
                }
                rowsaffected = command.ExecuteNonQuery();
            }
            return rowsaffected;
        }

        /// <summary>
        /// Perform Delete all then Bulk Insertion and then Bulk Updation in One Transaction
        /// </summary>
        /// <param name="SelectQuery">Select Query</param>
        /// <param name="deleteCommand">Delete Command</param>
        /// <param name="insertCommand">Insert Command</param>
        /// <param name="updateCommand">Update Command</param> 
        /// <param name="dt">Data Table</param>
        /// <returns>True or False based upon transaction result</returns>
        public bool bulkUpdate(string SelectQuery, OleDbCommand deleteCommand, OleDbCommand insertCommand, OleDbCommand updateCommand, DataTable dt)
        {
            using (OleDbConnection newConnection = getNewConnection())
            {
                using (OleDbTransaction tran = newConnection.BeginTransaction())
                {
                    try
                    {
                        /* Delete all row and reload in Transaction */
                        deleteCommand.Connection = newConnection;
                        // The connection has a pending transaction, so OleDb throws for any
                        // command on it that is not enlisted in tran.
                        deleteCommand.Transaction = tran;
                        deleteCommand.CommandTimeout = commandTimeOut;
                        deleteCommand.ExecuteNonQuery();
                        // Only the rows' states drive Update. Added rows go through insertCommand.
                        // Modified or Deleted rows would throw because the adapter has no update
                        // or delete command. The select text only fills SelectCommand.
                        OleDbDataAdapter adapter = new OleDbDataAdapter(SelectQuery, newConnection);
                        insertCommand.Connection = newConnection;
                        insertCommand.Transaction = tran;
                        adapter.InsertCommand = insertCommand;
                        /* Batch Insert in Transaction */
                        dt.CaseSensitive = false;
                        // On success each inserted row is accepted and becomes Unchanged, even
                        // though the transaction may still roll back later. After a rollback the
                        // table no longer marks those rows as pending.
                        adapter.Update(dt);
                        updateCommand.Connection = newConnection;
                        updateCommand.CommandType = CommandType.Text;
                        updateCommand.CommandTimeout = commandTimeOut;
                        /* Batch Update in Transaction */
                        updateCommand.Transaction = tran;
                        // This runs after the inserts, so it also sees the rows just loaded. It
                        // writes nothing unless all three steps succeed and the commit is reached.
                        updateCommand.ExecuteNonQuery();
                        tran.Commit();
                        return true;
                    }
                    catch (Exception exp)
                    {
                        Logger.WriteErrorLog(exp, "bulkUpdate");
                        // If Rollback itself throws, that exception leaves the method instead of
                        // false.
                        tran.Rollback();
                        return false;
                    }
                }
            }
        }

        /// <summary>
        /// Executes the list of commands in single transaction
        /// </summary>
        /// <param name="commands">List of commands</param>
        /// <returns>TRUE if executin is successful otherwise FALSE</returns>
        public bool executeCommand(List<OleDbCommand> commands)
        {
            using (OleDbConnection connection = getNewConnection())
            {
                using (OleDbTransaction tran = connection.BeginTransaction())
                {
                    try
                    {
                        // Any failing command rolls back every earlier one in the list. An empty
                        // list commits nothing and returns true.
                        foreach (OleDbCommand command in commands)
                        {
                            // Each command is changed in place, and it keeps this connection and
                            // transaction after the method returns.
                            command.Transaction = tran;
                            command.Connection = connection;
                            command.CommandType = CommandType.Text;
                            command.CommandTimeout = commandTimeOut;
                            /* handle null values */
                            foreach (OleDbParameter p in command.Parameters)
                            {
                                if (p.Value == null)
                                {
                                    p.Value = System.DBNull.Value;
                                }
                            }
                            command.ExecuteNonQuery();
                        }
                        tran.Commit();
                        return true;
                    }
                    catch (Exception exp)
                    {
                        Logger.WriteErrorLog(exp, "executeCommand");
                        tran.Rollback();
                        return false;
                    }
                }
            }
        }


        public bool CompactAccessDB(string dbName)
        {
            // For example, dbName "main" gives <LocalApplicationData>\tempaccessdb_main.mdb. Only
            // dbName tells runs apart, so two compactions with the same name share this file.
            string strlocalPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\\" + "tempaccessdb_"+ dbName + ".mdb";
            try
            {
                if (database_filename == null)
                    database_filename = new OleDbConnectionStringBuilder(connection_string).DataSource;
                mivoBex.FBLogging.Logger.WriteLog("Before compacting Compacting :" + database_filename + " ,strlocalPath =  " + strlocalPath);
                // JRO CompactDatabase fails if the destination file already exists.
                if (File.Exists(strlocalPath))
                    File.Delete(strlocalPath);
                object JetEngine = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));
                object[] args = new object[]
                {
                    connection_string,
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="+strlocalPath+";Jet OLEDB:Engine Type=5"
                };
                // Compacting requires that no connection holds the source file open. Readers from
                // getDataReader that are still open count.
                JetEngine.GetType().InvokeMember("CompactDatabase", BindingFlags.InvokeMethod, null, JetEngine, args);
                // The compacted copy overwrites the original, and the temp file is removed only
                // after that copy succeeds.
                File.Copy(strlocalPath, database_filename, true);
                File.Delete(strlocalPath);
                // This runs only on the success path; when an exception occurs the COM object is
                // left to finalization.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(JetEngine);
                JetEngine = null;
                mivoBex.FBLogging.Logger.WriteLog("After compacting Compacting :" + database_filename + " ,strlocalPath =  " + strlocalPath);
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "CompactAccessDB");
                return false;
            }
        }

        /// <summary>
        /// Only rows in the Added state are inserted, all in one transaction. Any failure rolls
        /// back every insert from this call.
        /// </summary>
        public bool bulkUpdate(DataTable dt, OleDbCommand insertCommand)
        {
            using (OleDbConnection newConnection = getNewConnection())
            {
                using (OleDbTransaction tran = newConnection.BeginTransaction())
                {
                    try
                    {
                        OleDbDataAdapter adapter = new OleDbDataAdapter();
                        insertCommand.Connection = newConnection;
                        insertCommand.Transaction = tran;
                        adapter.InsertCommand = insertCommand;
                        /* Batch Insert in Transaction */
                        dt.CaseSensitive = false;
                        adapter.Update(dt);
                        tran.Commit();
                        return true;
                    }
                    catch (Exception exp)
                    {
                        mivoBex.FBLogging.Logger.WriteLog("Bulk updation Error");
                        mivoBex.FBLogging.Logger.WriteErrorLog(exp);
                        tran.Rollback();
                        return false;
                    }
                }
            }
        }
        #endregion
    }
}
