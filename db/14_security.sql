-- Security master screen of the Surveillance program (028 frmSecurity): the searches it runs
-- (spSearch SECURITY for the main search, the venue lookup and the allow-denied lists; USERS,
-- LOCATION and REGION for that tab's client, location and region lists) and the allow-denied-trading
-- tables and procedures. spSearch also serves the user screen (VENUE, EC, LOCATION) and the
-- application settings (ULTIMATESETTINGS, BASKETSECURITYEQ/FO). Procedures are FLIP_SURVEILLANCE_<SPName> (009 with IDB.Schema); parameter
-- names are the callers'; columns are qualified with an alias, since an unqualified name that is
-- also a parameter means the parameter.

-- Securities denied by default that a client (C), location (L) or region (R) may trade on a venue,
-- one row per security with its status (T: tradable), as UPDATEWITHDRAWNSECURTY writes them.
CREATE TABLE IF NOT EXISTS WithdrawnSecurity (
    DataType CHAR(1) NOT NULL, DataValue VARCHAR(50) NOT NULL, VenueCode VARCHAR(20) NOT NULL,
    ScripCode VARCHAR(30) NOT NULL, SecurityCode VARCHAR(50) NOT NULL DEFAULT '', Series VARCHAR(10) NOT NULL DEFAULT '',
    ExpiryDate VARCHAR(20) NOT NULL DEFAULT '', Style VARCHAR(4) NOT NULL DEFAULT '',
    InstrumentType VARCHAR(20) NOT NULL DEFAULT '', StrikePrice VARCHAR(30) NOT NULL DEFAULT '',
    Status VARCHAR(5) NOT NULL DEFAULT 'T',
    PRIMARY KEY (DataType, DataValue, VenueCode, ScripCode)
) ENGINE=InnoDB;

-- The status bypass list ("|scrip:status|...") of each client, location or region on a venue.
CREATE TABLE IF NOT EXISTS UserSecurityInfo (
    DataType CHAR(1) NOT NULL, DataValue VARCHAR(50) NOT NULL, VenueCode VARCHAR(20) NOT NULL,
    SecurityStatusBypass TEXT,
    PRIMARY KEY (DataType, DataValue, VenueCode)
) ENGINE=InnoDB;

-- Sectors and sub-sectors a security's SectorCode / SubSectorCode name (the screen shows the name
-- through spSubSearch, db/10_formhandler.sql).
CREATE TABLE IF NOT EXISTS SecuritySector (
    SectorCode BIGINT NOT NULL PRIMARY KEY, Sector VARCHAR(100) NOT NULL
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS SecuritySubSector (
    SubSectorCode BIGINT NOT NULL PRIMARY KEY, SubSector VARCHAR(100) NOT NULL, SectorCode BIGINT NOT NULL DEFAULT 0
) ENGINE=InnoDB;

DELIMITER //

-- Searches: WhereClause is the caller's filter on the alias (S, U, V, E, L) or the bare column;
-- the search window drops the "S." part of the column names. REGION reads db/15_credit_request.sql's
-- REGION table, ULTIMATESETTINGS db/16_app_settings.sql's UltimateSettings (only when that search runs);
-- BASKETSECURITYEQ/FO are the basket screen's security searches.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSearch(IN SearchType VARCHAR(30), IN InitialSearch VARCHAR(5),
    IN WhereClause TEXT, IN DB VARCHAR(30))
BEGIN
    SET @q = CASE SearchType
        WHEN 'VENUE' THEN 'SELECT V.VENUECODE AS `V.VENUECODE`, V.VENUENAME AS `V.VENUENAME`, V.ACTIVE AS `V.ACTIVE`, V.MAXIMUMORDERVALUE AS `V.MAXIMUMORDERVALUE`, V.MAXIMUMORDERQTY AS `V.MAXIMUMORDERQTY` FROM Venue V'
        WHEN 'EC' THEN 'SELECT E.VENUECODE AS `E.VENUECODE`, E.CTCLUSERID AS `E.CTCLUSERID` FROM ExchangeConnection E'
        WHEN 'LOCATION' THEN 'SELECT L.LOCATION AS `L.LOCATION`, L.COMPANYID AS `L.COMPANYID` FROM Location L'
        WHEN 'USERS' THEN 'SELECT U.USERCODE AS `U.USERCODE`, U.USERNAME AS `U.USERNAME`, U.ROLEID AS `U.ROLEID`, U.LOCATION AS `U.LOCATION` FROM Users U'
        WHEN 'REGION' THEN 'SELECT R.REGION AS `R.REGION`, R.COMPANYID AS `R.COMPANYID` FROM (SELECT REGIONID AS REGION, COMPANYID FROM REGION) R'
        WHEN 'ULTIMATESETTINGS' THEN 'SELECT U.ULTIMATEKEY AS `U.ULTIMATEKEY`, U.ULTIMATEPATH AS `U.ULTIMATEPATH`, U.COMPONENT AS `U.COMPONENT` FROM UltimateSettings U'
        WHEN 'BASKETSECURITYEQ' THEN 'SELECT S.VENUECODE AS `S.VenueCode`, S.SECURITYCODE AS SYMBOLNAME, S.SERIES AS `S.Series`, S.INSTRUMENTTYPE AS `S.INSTRUMENTTYPE`, NULLIF(S.CALLPUT, '''') AS `S.CallPut`, S.VENUESCRIPCODE AS `S.VenueScripCode` FROM Security S'
        WHEN 'BASKETSECURITYFO' THEN 'SELECT S.VENUECODE AS `S.VenueCode`, S.SECURITYCODE AS SYMBOLNAME, S.SERIES AS `S.Series`, S.INSTRUMENTTYPE AS `S.INSTRUMENTTYPE`, NULLIF(S.CALLPUT, '''') AS `S.CallPut`, S.VENUESCRIPCODE AS `S.VenueScripCode` FROM Security S'
        WHEN 'SECURITY' THEN CONCAT('SELECT S.VenueCode AS `S.VenueCode`, S.VenueScripCode AS `S.VenueScripCode`, ',
            'S.SecurityCode AS `S.SecurityCode`, S.SecurityName AS `S.SecurityName`, S.Series AS `S.Series`, ',
            'S.InstrumentType AS `S.INSTRUMENTTYPE`, DATE_FORMAT(S.ExpirationDate, ''%d-%m-%Y'') AS `S.ExpirationDate`, ',
            'S.StrikePrice AS `S.StrikePrice`, S.CallPut AS `S.CallPut`, S.Style AS `S.Style`, S.Segment AS `S.Segment`, ',
            'S.ISIN AS `S.ISIN`, S.Active AS `S.Active`, S.Status AS `S.Status`, S.GroupCode AS `S.GroupCode`, ',
            'S.MarketLot AS `S.MarketLot`, S.FaceValue AS `S.FaceValue`, S.CeilingPrice AS `S.CeilingPrice`, ',
            'S.FloorPrice AS `S.FloorPrice`, S.DailyPriceRange AS `S.DailyPriceRange`, ',
            'S.HaircutPercentage AS `S.HAIRCUTPERCENTAGE`, S.SectorCode AS `S.SectorCode`, S.SubSectorCode AS `S.SubSectorCode`, ',
            'S.ClientTypesDeniedForTrade AS `S.ClientTypesDeniedForTrade`, S.SettlementPrice AS `S.SettlementPrice`, ',
            'S.ExcercisableFrom AS `S.ExcercisableFrom`, S.ExcercisableTo AS `S.ExcercisableTo` FROM Security S')
    END;
    IF @q IS NULL THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Unknown search type';
    END IF;
    SET @q = CONCAT(@q, IF(IFNULL(WhereClause, '') <> '', CONCAT(' WHERE ', WhereClause), ''));
    PREPARE st FROM @q;
    EXECUTE st;
    DEALLOCATE PREPARE st;
END //

-- DELETE removes a venue's rows of one client/location/region (all of the venue when P_DATA is
-- empty); anything else stores the security row.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_UPDATEWITHDRAWNSECURTY(IN P_DATA VARCHAR(50), IN P_TYPE VARCHAR(5),
    IN P_VENUECODE VARCHAR(20), IN P_SECURITYCODE VARCHAR(50), IN P_SERIES VARCHAR(10), IN P_EXPIRYDATE VARCHAR(20),
    IN P_STYLE VARCHAR(4), IN P_INSTRUMENTTYPE VARCHAR(20), IN P_SCRIPCODE VARCHAR(30), IN P_STATUS VARCHAR(5),
    IN P_STRIKEPRICE VARCHAR(30), IN P_IOD VARCHAR(10))
BEGIN
    IF P_IOD = 'DELETE' THEN
        DELETE FROM WithdrawnSecurity
        WHERE VenueCode = P_VENUECODE AND (IFNULL(P_DATA, '') = '' OR (DataValue = P_DATA AND DataType = P_TYPE));
    ELSE
        REPLACE INTO WithdrawnSecurity (DataType, DataValue, VenueCode, ScripCode, SecurityCode, Series, ExpiryDate,
            Style, InstrumentType, StrikePrice, Status)
        VALUES (P_TYPE, P_DATA, P_VENUECODE, P_SCRIPCODE, IFNULL(P_SECURITYCODE, ''), IFNULL(P_SERIES, ''),
            IFNULL(P_EXPIRYDATE, ''), IFNULL(P_STYLE, ''), IFNULL(P_INSTRUMENTTYPE, ''), IFNULL(P_STRIKEPRICE, ''),
            IFNULL(NULLIF(P_STATUS, ''), 'T'));
    END IF;
END //

-- Type D removes every entry of the venue; C, L or R stores the item's status bypass list.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_UPDATEUSERSECURITYINFO(IN P_VAL VARCHAR(50), IN P_TYPE VARCHAR(5),
    IN P_VENUECODE VARCHAR(20), IN P_SECURITYSTATUSBYPASS TEXT, IN P_MISC1 VARCHAR(50), IN P_MISC2 VARCHAR(50),
    IN P_MISC3 VARCHAR(50), IN P_MISC4 VARCHAR(50))
BEGIN
    IF P_TYPE = 'D' THEN
        DELETE FROM UserSecurityInfo WHERE VenueCode = P_VENUECODE;
    ELSE
        REPLACE INTO UserSecurityInfo (DataType, DataValue, VenueCode, SecurityStatusBypass)
        VALUES (P_TYPE, P_VAL, P_VENUECODE, P_SECURITYSTATUSBYPASS);
    END IF;
END //

-- The securities one client, location or region may trade on a venue.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_GETUSERSECURITYINFO(IN P_VENUECODE VARCHAR(20), IN P_TYPE VARCHAR(5),
    IN P_VAL VARCHAR(50), IN P_MISC1 VARCHAR(50), IN P_MISC2 VARCHAR(50), IN P_MISC3 VARCHAR(50), IN P_MISC4 VARCHAR(50))
    SELECT w.ScripCode AS SCRIPCODE, w.VenueCode AS VENUECODE, w.SecurityCode AS SECURITYCODE, w.Series AS SERIES,
        w.InstrumentType AS INSTRUMENTTYPE, NULLIF(w.ExpiryDate, '') AS EXPIRYDATE, w.StrikePrice AS STRIKEPRICE,
        w.Style AS STYLE, w.Status AS STATUS
    FROM WithdrawnSecurity w
    WHERE w.VenueCode = P_VENUECODE AND w.DataType = P_TYPE AND w.DataValue = P_VAL
    ORDER BY w.SecurityCode //

-- Every security enabled on a venue (all venues when empty), with whom it is enabled for.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETENABLEDSECURITYS(IN P_VENUECODE VARCHAR(20), IN P_TYPE VARCHAR(5),
    IN P_VAL VARCHAR(50), IN P_MISC1 VARCHAR(50), IN P_MISC2 VARCHAR(50), IN P_MISC3 VARCHAR(50), IN P_MISC4 VARCHAR(50))
    SELECT CASE w.DataType WHEN 'C' THEN 'Client' WHEN 'L' THEN 'Location' WHEN 'R' THEN 'Region' ELSE w.DataType END AS `Type`,
        w.DataValue AS `Enabled For`, w.VenueCode AS Venue, w.ScripCode AS `Scrip Code`, w.SecurityCode AS `Security Code`,
        w.Series, w.InstrumentType AS Instrument, w.ExpiryDate AS `Exp.Date`, w.StrikePrice AS `Strike Price`,
        w.Style AS CallPut, w.Status
    FROM WithdrawnSecurity w
    WHERE (IFNULL(P_VENUECODE, '') = '' OR w.VenueCode = P_VENUECODE) AND (IFNULL(P_TYPE, '') = '' OR w.DataType = P_TYPE)
      AND (IFNULL(P_VAL, '') = '' OR w.DataValue = P_VAL)
    ORDER BY w.VenueCode, w.SecurityCode, w.DataType, w.DataValue //

DELIMITER ;
