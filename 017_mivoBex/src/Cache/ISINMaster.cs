/*
 * Keeps a local ISIN master table and the version of the file it was loaded from. Setting Database
 * stores the connection wrapper and loads the ISIN version row from FILEVERSION, creating it with
 * versions "0" and "0" when it is absent, so Database must be set before GetISIN or ReadISIN,
 * which both use that field. ReadISIN replaces the table from a delimited text file by passing
 * three commands in one list to executeCommand: the version update, a delete of every row, and an
 * insert-select from the file. Failures are logged rather than thrown.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Text;

using mivoBex.DataBase;
using mivoBex.FBLogging;
using mivoBex.Cache;

namespace mivoBex.Cache
{
    public class ISINMaster
    {
        #region variables
        /// <summary>
        /// Used as the VENUE key of this table's row in FILEVERSION.
        /// </summary>
        private const string ISIN = "ISIN";        
        private OledbDatabse database            = null;
        private string sMajorFileVersion         = "";
        private string sMinorFileVersion         = "";

        #endregion variables

        #region Properties
        internal OledbDatabse Database
        {
            get
            {
                return database;
            }
            set
            {
                // The field is assigned before the query runs, so if the query throws, Database is
                // still set and the version strings keep their previous values.
                database = value;
                try
                {
                    OleDbCommand cmd = new OleDbCommand("SELECT MAJORVERSION,MINORVERSION FROM FILEVERSION WHERE VENUE=@VENUE");
                    cmd.Parameters.AddWithValue("@VENUE", ISIN);
                    DataTable dt = database.getDataTable(cmd);
                    // No version row yet, as on first use: seed one with both versions "0" so the
                    // later UPDATE in ReadISIN has a row to change.
                    if (dt.Rows.Count == 0)
                    {
                        cmd = new OleDbCommand("INSERT INTO FILEVERSION(VENUE,MAJORVERSION,MINORVERSION) VALUES (@VENUE,@MAJORVERSION,@MINORVERSION)");
                        cmd.Parameters.AddWithValue("@VENUE", ISIN);
                        cmd.Parameters.AddWithValue("@MAJORVERSION", "0");
                        cmd.Parameters.AddWithValue("@MINORVERSION", "0");
                        database.executeCommand(cmd);
                        this.sMajorFileVersion = "0";
                        this.sMinorFileVersion = "0";
                    }
                    else
                    {
                        // Only the first row is read if FILEVERSION holds several ISIN rows.
                        this.sMajorFileVersion = dt.Rows[0]["MAJORVERSION"].ToString();
                        this.sMinorFileVersion = dt.Rows[0]["MINORVERSION"].ToString();
                    }
                }
                catch (Exception ex)
                {
                    Logger.WriteErrorLog(ex);
                }
            }
        }
        
        public string MajorFileVersion
        {
            get { return sMajorFileVersion; }
            set { sMajorFileVersion = value; }
        }
        public string MinorFileVersion
        {
            get { return sMinorFileVersion; }
            set { sMinorFileVersion = value; }
        }

        public DataTable GetISIN()
        {
            DataTable dtISIN = null;

            try
            {
                // Returns null if the query throws, since dtISIN starts as null and is returned
                // after the catch.
                OleDbCommand cmd = new OleDbCommand("SELECT ISIN,BSECODE,NSECODE,TADAWULCODE FROM ISINMaster");                
                dtISIN = database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
            }
            return dtISIN;
        }
        #endregion

        #region Physical Retrival and database functions

        /// <summary>
        /// The version numbers are written in the same command list as the reload, and the
        /// in-memory MajorFileVersion and MinorFileVersion properties are not changed here.
        /// </summary>
        public bool ReadISIN(string MajorFileversion, string MinorFileversion, string FileName)
        {
            OleDbCommand cmd,cmd2;
            List<OleDbCommand> command = new List<OleDbCommand>();

            try
            {
                // Both version strings are trimmed before storing, so " 2 " is saved as "2".
                cmd2 = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion  where venue=@venue");
                cmd2.Parameters.AddWithValue("@majorversion", MajorFileversion.Trim());
                cmd2.Parameters.AddWithValue("@minorversion", MinorFileversion.Trim());
                cmd2.Parameters.AddWithValue("@venue", ISIN);
                command.Add(cmd2);

                // Every existing row is removed before the insert, so the table ends up holding
                // exactly the rows read from the file.
                cmd = new OleDbCommand("DELETE FROM ISINMASTER");
                command.Add(cmd);
                StringBuilder xmlContent = new StringBuilder();

                // Reads FileName as a table inside the folder mivoBexCache.symbolListFolder
                // through the provider's text driver; HDR=YES takes the first line as column
                // names, and the file's "#ISIN" column feeds ISIN.
                xmlContent.AppendFormat(@"INSERT INTO ISINMASTER(ISIN,BSECODE,NSECODE,TADAWULCODE)
                                SELECT  [#ISIN],BSECODE,NSECODE,TADAWULCODE FROM 
                                [text;HDR=YES;DATABASE={0}].{1}", mivoBexCache.symbolListFolder, FileName);
                cmd = new OleDbCommand(xmlContent.ToString());
                command.Add(cmd);
                database.executeCommand(command);
                // True only means no exception was raised; the value returned by executeCommand is
                // not checked.
                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);               
                return false;
            }
        }
        #endregion //Physical Retrival and local database functions
    }

}
