-- Security master, margins and settings logs of the Surveillance program (028 frmSecurity, and the
-- InsertLog / InsertRMSSettingsLog helpers its screens share). The program runs with IDB.Schema
-- "FLIP_SURVEILLANCE", so 009 calls FLIP_SURVEILLANCE_<SPName>. Parameter names are the ones the
-- callers pass; columns are qualified with an alias, since an unqualified name that is also a
-- parameter means the parameter.

-- Securities: the master fields spIorUsecurity saves and the margins spGetSecurity and
-- SPSecurityMarginUpdation read (fractions: 0.25 is 25 %).
CREATE TABLE IF NOT EXISTS Security (
    VenueCode VARCHAR(20) NOT NULL, VenueScripCode VARCHAR(30) NOT NULL,
    SecurityCode VARCHAR(50) NOT NULL, SecurityName VARCHAR(200), Series VARCHAR(10) NOT NULL DEFAULT '',
    InstrumentType VARCHAR(20) NOT NULL DEFAULT '', Segment INT NOT NULL DEFAULT 1,
    StrikePrice DECIMAL(20,4) NOT NULL DEFAULT 0, ExpirationDate DATETIME NULL, CallPut VARCHAR(2) NOT NULL DEFAULT '',
    Style VARCHAR(2) NOT NULL DEFAULT '', ExcercisableFrom DATETIME NULL, ExcercisableTo DATETIME NULL,
    ISIN VARCHAR(20), Active TINYINT NOT NULL DEFAULT 1, Status VARCHAR(5) NOT NULL DEFAULT 'SO',
    GroupCode VARCHAR(10), MarketLot BIGINT NOT NULL DEFAULT 1, FaceValue DECIMAL(20,4) NOT NULL DEFAULT 0,
    CeilingPrice DECIMAL(20,4) NOT NULL DEFAULT 0, FloorPrice DECIMAL(20,4) NOT NULL DEFAULT 0,
    DailyPriceRange DECIMAL(20,4) NOT NULL DEFAULT 0, SectorCode BIGINT NOT NULL DEFAULT 0,
    SubSectorCode BIGINT NOT NULL DEFAULT 0, ClientTypesDeniedForTrade VARCHAR(200),
    SettlementPrice DECIMAL(20,4) NOT NULL DEFAULT 0, HaircutPercentage DECIMAL(10,6) NOT NULL DEFAULT 0,
    CompanyName VARCHAR(100) NOT NULL DEFAULT '',
    VarMgn DECIMAL(10,4) NOT NULL DEFAULT 0, ScripMgn DECIMAL(10,4) NOT NULL DEFAULT 0,
    AddBrokerMgn DECIMAL(10,4) NOT NULL DEFAULT 0, DlvMargin DECIMAL(10,4) NOT NULL DEFAULT 0,
    ClosingRate DECIMAL(20,4) NOT NULL DEFAULT 0, FaoIntradayOfflineMgn DECIMAL(10,4) NOT NULL DEFAULT 0,
    MinimumMargin DECIMAL(10,4) NULL, VolatileMargin DECIMAL(10,4) NULL, SessionEndTime VARCHAR(30) NULL,
    MarginOnline CHAR(1) NOT NULL DEFAULT 'Y', MarginOffline CHAR(1) NOT NULL DEFAULT 'Y',
    BTSTOnline CHAR(1) NOT NULL DEFAULT 'N', BTSTOffline CHAR(1) NOT NULL DEFAULT 'N',
    BTSTOnlineMgn DECIMAL(10,4) NOT NULL DEFAULT 0, BTSTOfflineMgn DECIMAL(10,4) NOT NULL DEFAULT 0,
    MgnFundingOnline CHAR(1) NOT NULL DEFAULT 'N', MgnFundingOffline CHAR(1) NOT NULL DEFAULT 'N',
    MgnFundingOnlineMgn DECIMAL(10,4) NOT NULL DEFAULT 0, MgnFundingOfflineMgn DECIMAL(10,4) NOT NULL DEFAULT 0,
    FaoIntradayOnline CHAR(1) NOT NULL DEFAULT 'N', FaoIntradayOffline CHAR(1) NOT NULL DEFAULT 'N',
    FaoIntradayOnlineMgn DECIMAL(10,4) NOT NULL DEFAULT 0, FaoIntradayOfflineMgnPct DECIMAL(10,4) NOT NULL DEFAULT 0,
    FaoBanned CHAR(1) NOT NULL DEFAULT 'N',
    BuyInitialMargin DECIMAL(10,4) NOT NULL DEFAULT 0, SellInitialMargin DECIMAL(10,4) NOT NULL DEFAULT 0,
    BuySpecialMargin DECIMAL(10,4) NOT NULL DEFAULT 0, SellSpecialMargin DECIMAL(10,4) NOT NULL DEFAULT 0,
    EUser VARCHAR(50), EDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP,
    PRIMARY KEY (VenueCode, VenueScripCode)
) ENGINE=InnoDB;

-- Underlying-wise maximum exposure (currency open position).
CREATE TABLE IF NOT EXISTS UnderScripMaxExposure (
    VenueCode VARCHAR(20) NOT NULL, Symbol VARCHAR(50) NOT NULL,
    MaxExposure DECIMAL(20,2) NOT NULL DEFAULT 0, ExposureUsed DECIMAL(20,2) NOT NULL DEFAULT 0,
    InitialExposureUsed DECIMAL(20,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (VenueCode, Symbol)
) ENGINE=InnoDB;

-- What InsertLog / InsertRMSSettingsLog record: settings sent to the OMS and RMS and their outcome.
CREATE TABLE IF NOT EXISTS SettingsLog (
    LogId BIGINT AUTO_INCREMENT PRIMARY KEY, LogType VARCHAR(10) NOT NULL,
    MsgType VARCHAR(50), Message TEXT, Status VARCHAR(100), Remarks TEXT, UserCode VARCHAR(50),
    LogTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
) ENGINE=InnoDB;

DELIMITER //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPINSERTSETTINGSLOG(IN P_TYPE VARCHAR(50), IN P_MESSAGE TEXT,
    IN P_STATUS VARCHAR(100), IN P_REMARKS TEXT, IN P_USERCODE VARCHAR(50))
    INSERT INTO SettingsLog (LogType, MsgType, Message, Status, Remarks, UserCode)
    VALUES ('OMS', P_TYPE, P_MESSAGE, P_STATUS, P_REMARKS, P_USERCODE) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPINSERTRMSSETTINGSLOG(IN P_TYPE VARCHAR(50), IN P_MESSAGE TEXT,
    IN P_STATUS VARCHAR(100), IN P_REMARKS TEXT, IN P_USERCODE VARCHAR(50))
    INSERT INTO SettingsLog (LogType, MsgType, Message, Status, Remarks, UserCode)
    VALUES ('RMS', P_TYPE, P_MESSAGE, P_STATUS, P_REMARKS, P_USERCODE) //

-- Single security save: I inserts, anything else updates the security of venue and scrip code.
-- Dates come as yyyy/MM/dd text, '' for none; the haircut as a fraction.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spIorUsecurity(IN p_AorE CHAR(1), IN p_VenueCode VARCHAR(20),
    IN p_VenueScripCode VARCHAR(30), IN p_SecurityCode VARCHAR(50), IN p_SecurityName VARCHAR(200),
    IN p_Series VARCHAR(10), IN p_InstrumentType VARCHAR(20), IN p_StrikePrice DOUBLE, IN p_ExpirationDate VARCHAR(20),
    IN p_CallPut VARCHAR(2), IN p_Style VARCHAR(2), IN p_ExcercisableFrom VARCHAR(20), IN p_ExcercisableTo VARCHAR(20),
    IN p_ISIN VARCHAR(20), IN p_Active TINYINT, IN p_Status VARCHAR(5), IN p_VenueMargin INT, IN p_DefaultMargin INT,
    IN p_GroupCode VARCHAR(10), IN p_MarketLot BIGINT, IN p_FaceValue DOUBLE, IN p_CeilingPrice DOUBLE,
    IN p_FloorPrice DOUBLE, IN p_BuyMarginPer DOUBLE, IN p_DailyPriceRange DOUBLE, IN p_SellMarginPer DOUBLE,
    IN p_SectorCode BIGINT, IN p_SubSectorCode BIGINT, IN p_ClientTypesDeniedForTrade VARCHAR(200),
    IN p_SettlementPrice DOUBLE, IN p_EUser VARCHAR(50), IN P_HAIRCUTPERCENTAGE DECIMAL(10,6))
BEGIN
    IF p_AorE = 'I' THEN
        INSERT INTO Security (VenueCode, VenueScripCode, SecurityCode) VALUES (p_VenueCode, p_VenueScripCode, p_SecurityCode);
    END IF;
    UPDATE Security s SET s.SecurityCode = p_SecurityCode, s.SecurityName = p_SecurityName, s.Series = p_Series,
        s.InstrumentType = p_InstrumentType, s.StrikePrice = p_StrikePrice,
        s.ExpirationDate = STR_TO_DATE(NULLIF(p_ExpirationDate, ''), '%Y/%m/%d'), s.CallPut = p_CallPut, s.Style = p_Style,
        s.ExcercisableFrom = STR_TO_DATE(NULLIF(p_ExcercisableFrom, ''), '%Y/%m/%d'),
        s.ExcercisableTo = STR_TO_DATE(NULLIF(p_ExcercisableTo, ''), '%Y/%m/%d'), s.ISIN = p_ISIN, s.Active = p_Active,
        s.Status = p_Status, s.GroupCode = p_GroupCode, s.MarketLot = p_MarketLot, s.FaceValue = p_FaceValue,
        s.CeilingPrice = p_CeilingPrice, s.FloorPrice = p_FloorPrice, s.DailyPriceRange = p_DailyPriceRange,
        s.SectorCode = p_SectorCode, s.SubSectorCode = p_SubSectorCode,
        s.ClientTypesDeniedForTrade = p_ClientTypesDeniedForTrade, s.SettlementPrice = p_SettlementPrice,
        s.HaircutPercentage = P_HAIRCUTPERCENTAGE, s.EUser = p_EUser
    WHERE s.VenueCode = p_VenueCode AND s.VenueScripCode = p_VenueScripCode;
    IF ROW_COUNT() = 0 AND p_AorE <> 'I' THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Security not found';
    END IF;
END //

-- Multi-security update: the securities of a venue (or an expiry) with their margins in per cent
-- (the screen shows them as they come and sends them divided by 100). An empty
-- filter matches all; strike 0 means any strike and -1 a strike of zero.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetSecurity(IN p_VenueCode VARCHAR(20), IN p_InstrumentType VARCHAR(20),
    IN p_SecurityCode VARCHAR(50), IN p_SecurityName VARCHAR(200), IN p_Series VARCHAR(10), IN p_CallPut VARCHAR(2),
    IN p_Style VARCHAR(2), IN p_StrikePrice DECIMAL(20,4), IN p_ExpirationDate VARCHAR(20), IN p_Status VARCHAR(5))
    SELECT s.VenueCode AS VENUECODE, s.SecurityCode AS SECURITYCODE, s.DlvMargin * 100 AS DlvMargin, s.VenueScripCode AS venuescripcode,
        s.SecurityName, s.VarMgn * 100 AS VARMGN, s.ScripMgn * 100 AS ScripMGN, s.AddBrokerMgn * 100 AS AddBrokerMgn,
        (s.VarMgn + s.AddBrokerMgn) * 100 AS TotalMgn,
        s.ClosingRate, s.Series, s.Status AS status, s.FaoIntradayOfflineMgn * 100 AS FaoIntradayOfflineMgn, s.InstrumentType AS INSTRUMENTTYPE,
        s.StrikePrice AS STRIKEPRICE, s.SessionEndTime, s.ExpirationDate, s.MinimumMargin AS MINIMUMMARGIN,
        s.VolatileMargin AS VOLATILEMARGIN
    FROM Security s
    WHERE (p_VenueCode = '' OR s.VenueCode = p_VenueCode) AND (p_InstrumentType = '' OR s.InstrumentType = p_InstrumentType)
      AND (p_SecurityCode = '' OR s.SecurityCode = p_SecurityCode) AND (p_SecurityName = '' OR s.SecurityName LIKE CONCAT(p_SecurityName, '%'))
      AND (p_Series = '' OR s.Series = p_Series) AND (p_CallPut = '' OR s.CallPut = p_CallPut) AND (p_Style = '' OR s.Style = p_Style)
      AND (p_StrikePrice = 0 OR s.StrikePrice = IF(p_StrikePrice = -1, 0, p_StrikePrice))
      AND (IFNULL(p_ExpirationDate, '') = '' OR DATE(s.ExpirationDate) = DATE(p_ExpirationDate))
      AND (p_Status = '' OR s.Status = p_Status)
    ORDER BY s.VenueCode, s.SecurityCode //

-- Margin update: a venue's securities of one segment with their product flags and margins.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPSecurityMarginUpdation(IN p_Venuecode VARCHAR(20), IN p_Securitycode VARCHAR(50),
    IN p_Scripcode VARCHAR(30), IN p_Instrumenttype VARCHAR(20), IN p_Strikeprice VARCHAR(20), IN p_ExpirationDate VARCHAR(30),
    IN p_Callput VARCHAR(2), IN p_Style VARCHAR(2), IN p_Series VARCHAR(10), IN p_segment INT, IN p_ProductType VARCHAR(30),
    IN p_Company VARCHAR(100), IN p_STATUS VARCHAR(5))
    SELECT s.VenueCode AS Venue, s.SecurityCode AS SECURITYCODE, s.Series AS SERIES, s.Status, s.VenueScripCode AS ScripCode,
        s.InstrumentType AS instType, s.MarginOnline AS Marginonline, s.MarginOffline AS MARGINOFFLINE, s.ScripMgn AS SCRIPMGN,
        s.BTSTOnline AS BTSTONLINE, s.BTSTOffline AS BTSTOFFLINE, s.BTSTOnlineMgn AS BTSTONLINEMGN, s.BTSTOfflineMgn AS BTSTOFFLINEMGN,
        s.MgnFundingOnline AS mgnfundingonline, s.MgnFundingOffline AS MGNFUNDINGOFFLINE,
        s.MgnFundingOnlineMgn AS MGNFUNDINGONLINEMGN, s.MgnFundingOfflineMgn AS MGNFUNDINGOFFLINEMGN,
        s.FaoIntradayOnline AS faointradayonline, s.FaoIntradayOffline AS FAOINTRADAYOFFLINE,
        s.FaoIntradayOnlineMgn AS FAOINTRADAYONLINEMGN, s.FaoIntradayOfflineMgnPct AS FAOINTRADAYOFFLINEMGN,
        s.CallPut AS CALLPUT, s.Style AS STYLE, s.FaoBanned AS FAOBANNED, s.ExpirationDate AS EXPIRATIONDATE,
        s.StrikePrice AS STRIKEPRICE, s.BuyInitialMargin, s.SellInitialMargin, s.BuySpecialMargin, s.SellSpecialMargin,
        s.DlvMargin AS DeliveryMargin
    FROM Security s
    WHERE s.VenueCode = p_Venuecode AND s.Segment = p_segment
      AND (p_Securitycode = '' OR s.SecurityCode = p_Securitycode) AND (p_Scripcode = '' OR s.VenueScripCode = p_Scripcode)
      AND (p_Instrumenttype = '' OR s.InstrumentType = p_Instrumenttype) AND (p_Series = '' OR s.Series = p_Series)
      AND (p_ExpirationDate = '' OR DATE(s.ExpirationDate) = DATE(STR_TO_DATE(p_ExpirationDate, '%m/%d/%Y')))
      AND (p_Callput = '' OR s.CallPut = p_Callput) AND (p_Style = '' OR s.Style = p_Style)
      AND (p_Company = '' OR s.CompanyName LIKE CONCAT(p_Company, '%')) AND (p_STATUS = '' OR s.Status = p_STATUS)
    ORDER BY s.SecurityCode //

-- Currency open position: GET lists a venue's underlyings (all when empty), SET stores a maximum
-- exposure and answers with Remarks.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_Spgetorsetunderscripmaxexp(IN p_Type VARCHAR(5), IN p_Venue VARCHAR(20),
    IN p_Securitycode VARCHAR(50), IN p_Maxexpossure VARCHAR(30), IN p_Misc1 VARCHAR(50), IN p_Misc2 VARCHAR(50),
    IN p_Misc3 VARCHAR(50), IN p_Misc4 VARCHAR(50), IN p_Misc5 VARCHAR(50))
BEGIN
    IF p_Type = 'SET' THEN
        INSERT INTO UnderScripMaxExposure (VenueCode, Symbol, MaxExposure) VALUES (p_Venue, p_Securitycode, p_Maxexpossure)
            ON DUPLICATE KEY UPDATE MaxExposure = VALUES(MaxExposure);
        SELECT 'Updated' AS Remarks;
    ELSE
        SELECT u.VenueCode AS venuecode, u.MaxExposure AS maxexpossure, u.ExposureUsed AS exposureused, u.Symbol AS symbol,
            u.InitialExposureUsed AS initialexpossureused, u.MaxExposure - u.ExposureUsed AS RemainingExposure
        FROM UnderScripMaxExposure u
        WHERE (p_Venue = '' OR u.VenueCode = p_Venue) AND (p_Securitycode = '' OR u.Symbol = p_Securitycode)
        ORDER BY u.VenueCode, u.Symbol;
    END IF;
END //

DELIMITER ;
