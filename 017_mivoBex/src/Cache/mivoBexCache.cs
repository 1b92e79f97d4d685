/*
 * Keeps an in-memory cache of per-venue security lists, backed by a Jet database reached through
 * OLE DB. The constructor points the shared database object at the cache file. It hands that same
 * object to the order status, group order, closing rate and ISIN helpers, while messages get their
 * own file. SetVenues seeds symbollist with each venue and its stored file version.
 * LoadSecurityFromDataBase fills an entry's symbols table from the Security table, and
 * UpdateDatabaseNewSymbolList later writes flagged entries back, replacing a venue's rows and its
 * version pair. Call SetVenues before the loader, because a venue the loader has already added
 * makes SetVenues' Add throw.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data.OleDb;
using mivoBex.FBLogging;
using System.Linq;
using System.Data;
using mivoBex.DataBase;
namespace mivoBex.Cache
{
   public partial class mivoBexCache
    {
       public Message messages = null;
       public OrderStatus orderStatus=null;
       public GroupOrder grouporder = null;
       public closingRate closingRate =null;
       public ISINMaster ISIN = null;
       /// <summary>
       /// Static, so every instance reads and writes one shared folder, both through the
       /// SymbolListFolder instance property and from the constructor.
       /// </summary>
       public static string symbolListFolder;
       private static TimeSpan localTimeDifference;

       public string SymbolListFolder
       {
           get { return symbolListFolder; }
           set { symbolListFolder = value; }
       }
       public static TimeSpan LocalTimeDifference
       {
           get { return localTimeDifference; }
           set { localTimeDifference = value; }
       }
       /// <summary>
       /// Keyed by venue code; each value carries that venue's file versions, its security table
       /// and its trade-to-trade segment list. Keys must be unique, so adding the same venue twice
       /// throws ArgumentException.
       /// </summary>
       public Dictionary<string , ExchangeSymbolList> symbollist = new Dictionary<string,ExchangeSymbolList>();
       /// <summary>
       /// Configures logging and the database connection before building the helpers, because
       /// closingRate, orderStatus, grouporder and ISIN all receive the same database object. The
       /// caller's OrderStatus is not copied; its database field is overwritten here.
       /// </summary>
       public mivoBexCache(string flipCacheDBFilePath,string flipMessageDBFilepath, string UserName,string Password,string SymbolListFolder,OrderStatus ordstatus)
       {
           // Log files go to a Log folder next to the application's base directory.
           Logger.LogFileFolder = AppDomain.CurrentDomain.BaseDirectory.ToString() + "Log";
            // Opens the cache file through the Jet 4.0 provider in read-write mode, which the
            // FILEVERSION insert and the bulk security update both need.
            database.SetConnectionString("Microsoft.Jet.OLEDB.4.0", UserName, Password, flipCacheDBFilePath, "ReadWrite");
           // Messages use a separate database file with the same credentials, not the shared cache
           // connection.
           messages = new Message(flipMessageDBFilepath,UserName,Password);
           closingRate = new closingRate(database);
           symbolListFolder = SymbolListFolder;
           orderStatus = ordstatus;
           orderStatus.database = database;
           grouporder = new GroupOrder();
           grouporder.database = database;
           ISIN = new ISINMaster();
           ISIN.Database = database;
       }

       /// <summary>
       /// Creates one symbollist entry per venue from its FILEVERSION row and inserts a 0/0 version
       /// row for a venue seen for the first time. Any exception, including a duplicate venue, is
       /// logged and swallowed, and the remaining venues in the array are then left unprocessed.
       /// </summary>
       public void SetVenues(string[] Venues)
       {
           try
           {
               foreach (string venue in Venues)
               {
                   // The parameter is named, but OLE DB binds by position, which is harmless here
                   // with a single placeholder.
                   OleDbCommand cmd = new OleDbCommand("SELECT MAJORVERSION,MINORVERSION FROM FILEVERSION WHERE VENUE=@VENUE");
                   cmd.Parameters.AddWithValue("@VENUE", venue);
                   DataTable dt = database.getDataTable(cmd);

                   ExchangeSymbolList obj = new ExchangeSymbolList();
                   obj.Venue = venue;

                   // No version row yet: storing "0"/"0" gives UpdateDatabaseNewSymbolList's
                   // UPDATE an existing row to change later.
                   if (dt.Rows.Count == 0)
                   {
                       cmd = new OleDbCommand("INSERT INTO FILEVERSION(VENUE,MAJORVERSION,MINORVERSION) VALUES (@VENUE,@MAJORVERSION,@MINORVERSION)");
                       cmd.Parameters.AddWithValue("@VENUE", venue);
                       cmd.Parameters.AddWithValue("@MAJORVERSION", "0");
                       cmd.Parameters.AddWithValue("@MINORVERSION", "0");
                       database.executeCommand(cmd);
                       obj.MajorFileVersion = "0";
                       obj.MinorFileVersion = "0";
                   }
                   else
                   {
                       // Versions are kept as strings exactly as read, for example a stored 3
                       // becomes "3".
                       obj.MajorFileVersion = dt.Rows[0]["MAJORVERSION"].ToString();
                       obj.MinorFileVersion = dt.Rows[0]["MINORVERSION"].ToString();
                   }

                   // Add, not the indexer, so calling SetVenues twice, or after the loader has
                   // cached the venue, throws here and is caught below.
                   symbollist.Add(obj.Venue, obj);
               }
           }
           catch (Exception ex)
           {
               Logger.WriteErrorLog(ex, "SetVenues");
           }
       }

       /// <summary>
       /// Loads all Security rows for one venue into that venue's cached entry and returns the same
       /// DataTable instance that the entry now holds. It also refreshes the entry's trade-to-trade
       /// list from FILEVERSION. Errors are logged and rethrown, unlike in SetVenues.
       /// </summary>
       public DataTable LoadSecurityFromDataBase(string strVenueCode,bool isFO)
       {
           ExchangeSymbolList exchangesymbollist;

           try
           {
               // A venue SetVenues never registered still gets an entry, with MajorFileVersion set
               // to empty and MinorFileVersion left at its default, so later calls find it.
               if (symbollist.ContainsKey(strVenueCode))
               {
                   exchangesymbollist = symbollist[strVenueCode];
               }
               else {
                    exchangesymbollist = new ExchangeSymbolList();
                    exchangesymbollist.MajorFileVersion = string.Empty;
                    exchangesymbollist.Venue = strVenueCode;
                    symbollist.Add(exchangesymbollist.Venue, exchangesymbollist);
               }

               StringBuilder strcmd = new StringBuilder();

                   // The two branches return different column sets. FO adds expiry, strike, lot
                   // and option type, while the other branch adds price bands, support and
                   // resistance, 52-week values and MISC fields.
                   if (isFO)
                   {
                        // IIF replaces NULLs with empty strings so the DataTable holds no DBNull.
                        // STRIKEPRICE is the exception: it becomes 0 and is converted with CDBL to
                        // a double.
                        strcmd.Append("SELECT iif(VENUECODE is null,'',VENUECODE) as VENUECODE " +
                                ",iif(VENUESCRIPCODE is null,'',VENUESCRIPCODE) as VENUESCRIPCODE" +
                                ",iif(INSTRUMENTTYPE is null,'',INSTRUMENTTYPE) as INSTRUMENTTYPE" +
                                ",iif(SECURITYCODE is null,'',SECURITYCODE)as SECURITYCODE" +
                                ",iif(SECURITYNAME is null,'',SECURITYNAME) as SECURITYNAME" +
                                ",iif(EXPIRATIONDATE is null,'',EXPIRATIONDATE) as EXPIRATIONDATE" +
                                ",iif(STRIKEPRICE is null,0,CDBL(STRIKEPRICE)) as STRIKEPRICE" +
                                ",iif(MARKETLOT is null,'',MARKETLOT) as MARKETLOT" +
                                ",iif(OptionType is null,'',OptionType) as OptionType" +
                                ",iif(ACTIVE is null,'',ACTIVE) as ACTIVE" +
                                ",iif(STATUS is null,'',STATUS) as STATUS" +
                                ",iif(SECTORCODE is null,'',SECTORCODE) as SECTORCODE" +
                                ",iif(SUBSECTORCODE is null,'',SUBSECTORCODE) as SUBSECTORCODE" +
                                ",iif(MISC2 is null,'',MISC2) as MISC2 " +
                                ", iif(Announcement is null,'',Announcement) as Announcement" +
                                ",iif(ResearchDescBuyOrSell is null,'',ResearchDescBuyOrSell) as ResearchDescBuyOrSell" +
                                ",iif(ReasearchdescNewsPath is null,'',ReasearchdescNewsPath) as ReasearchdescNewsPath" +
                                ",iif(ExtScripcode3 is null,'',ExtScripcode3) as ExtScripcode3" +
                                ",iif(ClosingRate is null,'',ClosingRate) as ClosingRate" +
                                ",iif(Units is null,'',Units) as Units" +
                                ",iif(TickSize is null,'',TickSize) as TickSize   " +
                                ",iif(ISIN is null,'',ISIN) as ISIN" + //for FO ISIN exists
                               " FROM Security WHERE VENUECODE=@VENUECODE");
                   }
                   else { 
                   // HIGH52WEEK and LOW52WEEK are aliased to [52WEEKHIGH] and [52WEEKLOW]. The
                   // bulk insert reads those alias names as its source columns, so renaming them
                   // here breaks the write-back.
                   strcmd.Append("SELECT IIF(VENUECODE is null,'',VENUECODE) as VENUECODE ,IIF(VENUESCRIPCODE is null,'',VENUESCRIPCODE) as VENUESCRIPCODE" +
                                      ",IIF(SECURITYCODE is null,'',SECURITYCODE) as SECURITYCODE "+
                                      ",IIF(SERIES is null,'',SERIES) as SERIES "+
                                      ",IIF(SECURITYNAME is null,'',SECURITYNAME) as SECURITYNAME "+
                                      ", IIF(ACTIVE is null,'',ACTIVE) as ACTIVE "+
                                      ",IIF(STATUS is null,'',STATUS) as STATUS "+
                                      ",IIF(CEILINGPRICE is null,'',CEILINGPRICE) as CEILINGPRICE" +
                                      ",IIF(FLOORPRICE is null,'',FLOORPRICE) as FLOORPRICE " +
                                      ",IIF(FACEVALUE is null,'',FACEVALUE) as FACEVALUE " +
                                      ",IIF(SECTORCODE is null,'',SECTORCODE) as SECTORCODE " +
                                      ",IIF(SUBSECTORCODE is null,'',SUBSECTORCODE) as SUBSECTORCODE "+
                                      ",IIF(FIRSTSUPPORT is null,'',FIRSTSUPPORT) as FIRSTSUPPORT " +
                                      ", IIF(SECONDSUPPORT is null,'',SECONDSUPPORT) as SECONDSUPPORT " +
                                      ",IIF(FIRSTRESISTANCE is null,'',FIRSTRESISTANCE) as FIRSTRESISTANCE "+
                                      ",IIF(SECONDRESISTANCE is null,'',SECONDRESISTANCE) as SECONDRESISTANCE "+
                                      ",IIF(ANNOUNCEMENT is null,'',ANNOUNCEMENT) as ANNOUNCEMENT " +
                                      ",IIF(RESEARCHDESCBUYORSELL is null,'',RESEARCHDESCBUYORSELL) as RESEARCHDESCBUYORSELL "+
                                      ",IIF(REASEARCHDESCNEWSPATH is null,'',REASEARCHDESCNEWSPATH) as REASEARCHDESCNEWSPATH "+
                                      ",IIF(HIGH52WEEK is null,'',HIGH52WEEK) As [52WEEKHIGH]"+
                                      ",IIF(LOW52WEEK is null,'',LOW52WEEK) As [52WEEKLOW] " +
                                      ",IIF(EXTSCRIPCODE3 is null,'',EXTSCRIPCODE3) as EXTSCRIPCODE3"+
                                      ",IIF(CLOSINGRATE is null,'',CLOSINGRATE) as CLOSINGRATE" +
                                      ",iif(Units is null,'',Units) as Units" +
                                      ",iif(TickSize is null,'',TickSize) as TickSize" +
                                      ",iif(PIVOTPoint is null,'',PIVOTPoint) as PIVOTPoint " +
                                      ",iif(ISIN is null,'',ISIN) as ISIN"+
                                      ",iif(MISC1 is null,'',MISC1) as MISC1 " +
                                      ",IIF(MISC3 is null,'',MISC3) as MISC3" +
                                      ",iif(MISC4 is null,'',MISC4) as MISC4" +
                                      ",iif(MISC5 is null,'',MISC5) as MISC5" +
                                      ",iif(MISC6 is null,'',MISC6) as MISC6" +
                                      ",iif(MISC7 is null,'',MISC7) as MISC7" +
                                      ",iif(MISC8 is null,'',MISC8) as MISC8" +
                                      ",iif(MISC9 is null,'',MISC9) as MISC9" +
                                      ",iif(MISC10 is null,'',MISC10) as MISC10" +
                                      " FROM Security WHERE VENUECODE=@VENUECODE");
                       }
                  OleDbCommand cmd = new OleDbCommand(strcmd.ToString());
                  cmd.Parameters.AddWithValue("@VENUECODE", strVenueCode);
               // The symbols table is stored before the trade-to-trade query runs, so if that
               // query fails the entry keeps the new table even though the method throws.
               exchangesymbollist.symbols = database.getDataTable(cmd);
             
               cmd = new OleDbCommand("Select TradeToTrade From FileVersion Where Venue=@Venue");
               cmd.Parameters.AddWithValue("@Venue", exchangesymbollist.Venue);   
               string TradeToTradeSegment = database.getSingleString(cmd);
               // The segment list is stored as one '~'-separated string, and empty pieces are
               // dropped. For example "EQ~~BE~" yields ["EQ", "BE"].
               List<string> TradetoTrade = new List<string>(TradeToTradeSegment.Split(new char[] { '~' }, StringSplitOptions.RemoveEmptyEntries));
               exchangesymbollist.TradetoTrade = TradetoTrade;
           }
           catch (Exception ex)
           {
               Logger.WriteErrorLog(ex, "LoadSecurityFromDataBase");
               // Rethrows after logging, so callers must handle failures themselves.
               throw ex;
           }
           return exchangesymbollist.symbols;
       }


       /// <summary>
       /// For every cached venue marked ReadToDatabase and not yet DBUpdated, replaces its Security
       /// rows and version numbers through database.bulkUpdate. The bulkUpdate result is stored in
       /// DBUpdated, so a venue that succeeded is skipped on later calls and one that returned
       /// false is retried. An exception ends the loop, leaving later venues unwritten.
       /// </summary>
       public void UpdateDatabaseNewSymbolList()
       {
           try
           {
               foreach (ExchangeSymbolList exchangesymbol in symbollist.Values)
               {
                   // Both flags are checked so a venue is written at most once after being marked
                   // for writing.
                   if (exchangesymbol.ReadToDatabase && !(exchangesymbol.DBUpdated))
                   {
                       // Removes the venue's existing rows so the inserted table replaces them
                       // instead of adding to them.
                       OleDbCommand deletecmd = new OleDbCommand("DELETE FROM SECURITY WHERE VENUECODE=@VENUECODE");
                       deletecmd.Parameters.AddWithValue("@VENUECODE", exchangesymbol.Venue);


                       StringBuilder strSelectcmd = new StringBuilder();
                       
                       OleDbCommand insertcmd = new OleDbCommand();

                       // Writes the version pair held in memory back to the venue's FILEVERSION
                       // row. The row exists if SetVenues ran for that venue.
                       OleDbCommand updatecmd = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion  where venue=@venue");
                       updatecmd.Parameters.AddWithValue("@majorversion", exchangesymbol.MajorFileVersion);
                       updatecmd.Parameters.AddWithValue("@minorversion", exchangesymbol.MinorFileVersion);
                       updatecmd.Parameters.AddWithValue("@venue", exchangesymbol.Venue);

                       // Built as text rather than parameterised, so single quotes in the venue
                       // are doubled: a venue O'X becomes 'O''X'.
                       strSelectcmd.AppendFormat("SELECT VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FLOORPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,HIGH52WEEK,LOW52WEEK,EXTSCRIPCODE3,CLOSINGRATE,Units,TickSize,PIVOTPoint,ISIN,EXPIRATIONDATE,INSTRUMENTTYPE,STRIKEPRICE,MARKETLOT,OPTIONTYPE,DECIMALLOCATOR,ASSETID,UNDERLYINGSECURITYCODE,MISC1,MISC2,MISC3,MISC4,MISC5,MISC6,MISC7,MISC8,MISC9,MISC10" +
                                                   " FROM  SECURITY WHERE VENUECODE='{0}'",(exchangesymbol.Venue ?? string.Empty).Replace("'", "''"));
                       // OLE DB binds parameters by position, so the Parameters collection below
                       // must follow this VALUES order exactly. FLOORPRICE sits after
                       // EXTSCRIPCODE3 in both lists.
                       insertcmd.CommandText = "INSERT INTO SECURITY( VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,HIGH52WEEK,LOW52WEEK,EXTSCRIPCODE3,FLOORPRICE,CLOSINGRATE,Units,TickSize,PIVOTPoint,ISIN,EXPIRATIONDATE,INSTRUMENTTYPE,STRIKEPRICE,MARKETLOT,OPTIONTYPE,DECIMALLOCATOR,ASSETID,UNDERLYINGSECURITYCODE,MISC1,MISC2,MISC3,MISC4,MISC5,MISC6,MISC7,MISC8,MISC9,MISC10) VALUES(@VENUECODE,@VENUESCRIPCODE,@SECURITYCODE,@SERIES,@SECURITYNAME,@ACTIVE,@STATUS,@CEILINGPRICE,@FACEVALUE,@SECTORCODE,@SUBSECTORCODE,@FIRSTSUPPORT,@SECONDSUPPORT,@FIRSTRESISTANCE,@SECONDRESISTANCE,@ANNOUNCEMENT,@RESEARCHDESCBUYORSELL,@REASEARCHDESCNEWSPATH,@HIGH52WEEK,@LOW52WEEK,@EXTSCRIPCODE3,@FLOORPRICE,@CLOSINGRATE,@Units,@TickSize,@PIVOTPoint,@ISIN,@EXPIRATIONDATE,@INSTRUMENTTYPE,@STRIKEPRICE,@MARKETLOT,@OPTIONTYPE,@DECIMALLOCATOR,@ASSETID,@UNDERLYINGSECURITYCODE,@MISC1,@MISC2,@MISC3,@MISC4,@MISC5,@MISC6,@MISC7,@MISC8,@MISC9,@MISC10)";
                       // The fourth argument names the DataTable column each row's value is read
                       // from, with size 0 here and fixed sizes elsewhere. The sizes cap the text
                       // sent, for example SERIES at 5 characters.
                       insertcmd.Parameters.Add("@VENUECODE",OleDbType.VarChar,0,"VENUECODE");
                       insertcmd.Parameters.Add("@VENUESCRIPCODE", OleDbType.VarChar,20, "VENUESCRIPCODE");
                       insertcmd.Parameters.Add("@SECURITYCODE", OleDbType.VarChar,20, "SECURITYCODE");
                       insertcmd.Parameters.Add("@SERIES", OleDbType.VarChar,5, "SERIES");
                       insertcmd.Parameters.Add("@SECURITYNAME", OleDbType.VarChar,100, "SECURITYNAME");
                       insertcmd.Parameters.Add("@ACTIVE", OleDbType.VarChar,1, "ACTIVE");
                       insertcmd.Parameters.Add("@STATUS", OleDbType.VarChar,3, "STATUS");
                       insertcmd.Parameters.Add("@CEILINGPRICE", OleDbType.VarChar,25, "CEILINGPRICE");
                       insertcmd.Parameters.Add("@FACEVALUE", OleDbType.VarChar,25, "FACEVALUE");
                       insertcmd.Parameters.Add("@SECTORCODE", OleDbType.VarChar,50, "SECTORCODE");
                       insertcmd.Parameters.Add("@SUBSECTORCODE", OleDbType.VarChar,50, "SUBSECTORCODE");
                       insertcmd.Parameters.Add("@FIRSTSUPPORT", OleDbType.VarChar,5, "FIRSTSUPPORT");
                       insertcmd.Parameters.Add("@SECONDSUPPORT", OleDbType.VarChar,5, "SECONDSUPPORT");
                       insertcmd.Parameters.Add("@FIRSTRESISTANCE", OleDbType.VarChar,5, "FIRSTRESISTANCE");
                       insertcmd.Parameters.Add("@SECONDRESISTANCE", OleDbType.VarChar,5, "SECONDRESISTANCE");
                       insertcmd.Parameters.Add("@ANNOUNCEMENT", OleDbType.VarChar,50, "ANNOUNCEMENT");
                       insertcmd.Parameters.Add("@RESEARCHDESCBUYORSELL", OleDbType.VarChar,50, "RESEARCHDESCBUYORSELL");
                       insertcmd.Parameters.Add("@REASEARCHDESCNEWSPATH", OleDbType.VarChar, 50, "REASEARCHDESCNEWSPATH");
                       // Source columns are the aliases produced by the non-FO load query, not the
                       // database column names.
                       insertcmd.Parameters.Add("@HIGH52WEEK", OleDbType.VarChar,25, "52WEEKHIGH");
                       insertcmd.Parameters.Add("@LOW52WEEK", OleDbType.VarChar,25, "52WEEKLOW");
                       insertcmd.Parameters.Add("@EXTSCRIPCODE3", OleDbType.VarChar,50, "EXTSCRIPCODE3");
                       insertcmd.Parameters.Add("@FLOORPRICE", OleDbType.VarChar,50, "FLOORPRICE");
                       insertcmd.Parameters.Add("@CLOSINGRATE", OleDbType.VarChar,50, "CLOSINGRATE");
                       insertcmd.Parameters.Add("@Units", OleDbType.VarChar,50, "Units");
                       insertcmd.Parameters.Add("@TickSize", OleDbType.VarChar,50, "TickSize");
                       insertcmd.Parameters.Add("@PIVOTPoint", OleDbType.VarChar,50, "PIVOTPoint");
                       insertcmd.Parameters.Add("@ISIN", OleDbType.VarChar,50, "ISIN");
                       insertcmd.Parameters.Add("@EXPIRATIONDATE", OleDbType.VarChar,50, "EXPIRATIONDATE");
                       insertcmd.Parameters.Add("@INSTRUMENTTYPE", OleDbType.VarChar,50, "INSTRUMENTTYPE");
                       insertcmd.Parameters.Add("@STRIKEPRICE", OleDbType.VarChar,50, "STRIKEPRICE");
                       insertcmd.Parameters.Add("@MARKETLOT", OleDbType.VarChar,50, "MARKETLOT");
                       insertcmd.Parameters.Add("@OPTIONTYPE", OleDbType.VarChar,50, "OPTIONTYPE");
                       insertcmd.Parameters.Add("@DECIMALLOCATOR", OleDbType.VarChar,50, "DECIMALLOCATOR");
                       insertcmd.Parameters.Add("@ASSETID", OleDbType.VarChar,50, "ASSETID");
                       insertcmd.Parameters.Add("@UNDERLYINGSECURITYCODE", OleDbType.VarChar,50, "UNDERLYINGSCRIPCODE");
                       insertcmd.Parameters.Add("@MISC1", OleDbType.VarChar,50, "MISC1");
                       insertcmd.Parameters.Add("@MISC2", OleDbType.VarChar,50, "MISC2");
                       insertcmd.Parameters.Add("@MISC3", OleDbType.VarChar,50, "MISC3");
                       insertcmd.Parameters.Add("@MISC4", OleDbType.VarChar,50, "MISC4");
                       insertcmd.Parameters.Add("@MISC5", OleDbType.VarChar,50, "MISC5");
                       insertcmd.Parameters.Add("@MISC6", OleDbType.VarChar,50, "MISC6");
                       insertcmd.Parameters.Add("@MISC7", OleDbType.VarChar,50, "MISC7");
                       insertcmd.Parameters.Add("@MISC8", OleDbType.VarChar,50, "MISC8");
                       insertcmd.Parameters.Add("@MISC9", OleDbType.VarChar,50, "MISC9");
                       insertcmd.Parameters.Add("@MISC10", OleDbType.VarChar, 50, "MISC10");
                       // Hands the select, delete, insert and update commands plus the venue's
                       // cached table to the shared bulk update helper. A false result leaves the
                       // venue eligible for the next call.
                       exchangesymbol.DBUpdated= database.bulkUpdate(strSelectcmd.ToString(), deletecmd, insertcmd, updatecmd, exchangesymbol.symbols);
                   }
               } 
           }
           catch (Exception ex)
           {
               // Logged only; callers get no signal that a venue failed other than DBUpdated
               // staying false.
               Logger.WriteErrorLog(ex, "UpdateDatabaseNewSymbolList");
           }
       }

    }
}
