-- Tables and procedures of 027's trading windows that the Surveillance program's Window menu opens:
-- offline orders (OfflineOrderSending through SurvForms.DBOperations) and daily member limits
-- (DailyMemberLimit writes each limit the feed sends for a member). 027 calls them at the program's
-- default schema, so they are FLIP_SURVEILLANCE_<name>.

-- Orders kept offline until a dealer sends them to the OMS (Offline Order Sending). Key1 numbers
-- them; BuyorSell, Product, PriceCondition, IOC, TifCD and Segment are 023's codes (1 buy, 2 sell; 1 CM),
-- which 006's GridFillHelper turns into names; Status 0 is waiting, then what the sending screen writes
-- back with the OMS's TransID or error.
CREATE TABLE IF NOT EXISTS OfflineOrders (
    Key1 INT AUTO_INCREMENT PRIMARY KEY,
    VenueCode VARCHAR(20) NOT NULL, VenueScripCode VARCHAR(40) NOT NULL, SecurityCode VARCHAR(40) NOT NULL,
    Series VARCHAR(10) NOT NULL DEFAULT '', ISIN VARCHAR(20) NOT NULL DEFAULT '',
    BuyorSell INT NOT NULL, Qty INT NOT NULL, Price DECIMAL(18,4) NOT NULL DEFAULT 0,
    TriggerPrice DECIMAL(18,4) NOT NULL DEFAULT 0, DiscQty INT NOT NULL DEFAULT 0,
    Product INT NOT NULL DEFAULT 1, PriceCondition INT NOT NULL DEFAULT 2, IOC INT NOT NULL DEFAULT 0,
    TifCD INT NOT NULL DEFAULT 1, TifDate VARCHAR(20) NOT NULL DEFAULT '',
    Segment INT NOT NULL DEFAULT 1, InstrumentType VARCHAR(20) NOT NULL DEFAULT '',
    ExpirationDate VARCHAR(20) NOT NULL DEFAULT '', StrikePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
    CallPut VARCHAR(5) NOT NULL DEFAULT '', Style VARCHAR(5) NOT NULL DEFAULT '', Lot INT NOT NULL DEFAULT 1,
    OUserCode VARCHAR(30) NOT NULL, EUserCode VARCHAR(30) NOT NULL, ProClient VARCHAR(10) NOT NULL DEFAULT 'CLIENT',
    Chanel INT NOT NULL DEFAULT 4, AWT INT NOT NULL DEFAULT 0, CustodianID VARCHAR(30) NOT NULL DEFAULT '',
    OrderSubType INT NOT NULL DEFAULT 0,
    Status INT NOT NULL DEFAULT 0, TransID BIGINT NOT NULL DEFAULT 0, ErrorCode VARCHAR(200) NOT NULL DEFAULT ''
) ENGINE=InnoDB;
-- The two sample orders wait again after each load.
INSERT INTO OfflineOrders (Key1, VenueCode, VenueScripCode, SecurityCode, Series, ISIN, BuyorSell, Qty, Price, OUserCode, EUserCode)
VALUES (1, 'NSE', 'RELIANCE', 'RELIANCE', 'EQ', 'INE002A01018', 1, 10, 2450.50, 'trader1', 'admin'),
       (2, 'NSE', 'TCS', 'TCS', 'EQ', 'INE467B01029', 2, 5, 3301.00, 'trader1', 'admin')
ON DUPLICATE KEY UPDATE Status = 0, TransID = 0, ErrorCode = '';

-- Instruments a venue allows offline orders for (SpUpdateOfflineSecuritis: U adds, D removes, GET lists).
CREATE TABLE IF NOT EXISTS OfflineSecurities (
    VenueCode VARCHAR(20) NOT NULL, VenueScripCode VARCHAR(40) NOT NULL, SecurityCode VARCHAR(40) NOT NULL,
    Series VARCHAR(10) NOT NULL DEFAULT '', CompanyName VARCHAR(100) NOT NULL DEFAULT '',
    SectorName VARCHAR(100) NOT NULL DEFAULT '', InstrumentType VARCHAR(20) NOT NULL DEFAULT '',
    ExpiryDate VARCHAR(20) NOT NULL DEFAULT '', StrikePrice VARCHAR(20) NOT NULL DEFAULT '',
    OptType VARCHAR(5) NOT NULL DEFAULT '',
    PRIMARY KEY (VenueCode, VenueScripCode)
) ENGINE=InnoDB;

-- Daily buy and sell limits of a member as the feed last sent them (flag 0: unlimited).
CREATE TABLE IF NOT EXISTS DailyMemberLimit (
    BrokerID VARCHAR(30) PRIMARY KEY,
    BCheckFlag INT NOT NULL, SCheckFlag INT NOT NULL,
    BuyLimit DOUBLE NOT NULL, SellLimit DOUBLE NOT NULL,
    UpdatedOn TIMESTAMP NOT NULL DEFAULT CURRENT_TIMESTAMP ON UPDATE CURRENT_TIMESTAMP
) ENGINE=InnoDB;

DELIMITER //

-- ALL lists every waiting offline order, GET those whose venue and symbol match the LIKE patterns
-- (the screen appends %), UPDATE writes back the sending's status, TransID and error for P_Key.
DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_spGetOfflineOrders //
CREATE PROCEDURE FLIP_SURVEILLANCE_spGetOfflineOrders(IN P_Type VARCHAR(10), IN P_Venue VARCHAR(25), IN P_symbol VARCHAR(45),
    IN P_Key INT, IN P_Status INT, IN P_TransID BIGINT, IN p_ErrorCode VARCHAR(200))
BEGIN
    IF P_Type = 'UPDATE' THEN
        UPDATE OfflineOrders SET Status = P_Status, TransID = P_TransID, ErrorCode = IFNULL(p_ErrorCode, '') WHERE Key1 = P_Key;
        SELECT ROW_COUNT() AS Updated;
    ELSE
        SELECT o.Key1, o.VenueCode AS VENUECODE, o.VenueScripCode AS VENUESCRIPCODE, o.SecurityCode AS SECURITYCODE,
               o.Series AS SERIES, o.ISIN, o.BuyorSell, o.Qty, o.Price AS price, o.TriggerPrice, o.DiscQty,
               o.Product, o.Product AS ProductType, o.PriceCondition, o.IOC, o.TifCD, o.TifDate, o.Segment,
               o.InstrumentType AS INSTRUMENTTYPE, o.ExpirationDate AS EXPIRATIONDATE, o.StrikePrice AS STRIKEPRICE,
               o.CallPut AS CALLPUT, o.Style AS STYLE, o.Lot AS LOT, o.OUserCode AS OUSERCODE, '' AS OUSERCODE2,
               '' AS OUSERCODE3, o.EUserCode, o.ProClient, o.Chanel, o.AWT, o.CustodianID, o.OrderSubType,
               '' AS depositorysettlement, 0 AS PurchaseType, '' AS MOH, '' AS FolioNo, '' AS DPID, '' AS dpclientcode
          FROM OfflineOrders o
         WHERE o.Status = 0
           AND (P_Type = 'ALL' OR (o.VenueCode LIKE P_Venue AND o.SecurityCode LIKE P_symbol))
         ORDER BY o.Key1;
    END IF;
END //

DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SpUpdateOfflineSecuritis //
CREATE PROCEDURE FLIP_SURVEILLANCE_SpUpdateOfflineSecuritis(IN P_Type VARCHAR(5), IN P_Venue VARCHAR(20), IN p_ScripCode VARCHAR(40),
    IN P_symbol VARCHAR(40), IN P_Series VARCHAR(10), IN p_COMPNAYNAME VARCHAR(100), IN p_SECTORNAME VARCHAR(100),
    IN p_INSTRUMENTTYPE VARCHAR(20), IN p_EXPIRYDATE VARCHAR(20), IN p_STRIKEPRICE VARCHAR(20), IN p_OPTTYPE VARCHAR(5))
BEGIN
    IF P_Type = 'U' THEN
        INSERT INTO OfflineSecurities VALUES (P_Venue, p_ScripCode, P_symbol, IFNULL(P_Series, ''), IFNULL(p_COMPNAYNAME, ''),
            IFNULL(p_SECTORNAME, ''), IFNULL(p_INSTRUMENTTYPE, ''), IFNULL(p_EXPIRYDATE, ''), IFNULL(p_STRIKEPRICE, ''), IFNULL(p_OPTTYPE, ''))
        ON DUPLICATE KEY UPDATE SecurityCode = VALUES(SecurityCode), Series = VALUES(Series);
    ELSEIF P_Type = 'D' THEN
        DELETE FROM OfflineSecurities WHERE VenueCode = P_Venue AND VenueScripCode = p_ScripCode;
    END IF;
    SELECT VenueCode, VenueScripCode, SecurityCode, Series, CompanyName, SectorName, InstrumentType, ExpiryDate,
           StrikePrice, OptType
      FROM OfflineSecurities WHERE VenueCode = P_Venue ORDER BY SecurityCode;
END //

DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SPUPDATEDAILYMEMBERLIMIT //
CREATE PROCEDURE FLIP_SURVEILLANCE_SPUPDATEDAILYMEMBERLIMIT(IN P_BrokerID VARCHAR(30), IN P_BCheckFlag BIGINT, IN P_SCheckFlag BIGINT,
    IN P_BuyLimit DOUBLE, IN P_SellLimit DOUBLE)
BEGIN
    INSERT INTO DailyMemberLimit (BrokerID, BCheckFlag, SCheckFlag, BuyLimit, SellLimit)
    VALUES (P_BrokerID, P_BCheckFlag, P_SCheckFlag, P_BuyLimit, P_SellLimit)
    ON DUPLICATE KEY UPDATE BCheckFlag = VALUES(BCheckFlag), SCheckFlag = VALUES(SCheckFlag),
        BuyLimit = VALUES(BuyLimit), SellLimit = VALUES(SellLimit);
END //

DELIMITER ;

