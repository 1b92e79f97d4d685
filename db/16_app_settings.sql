-- Application settings of the Surveillance program (028 FlipAppSettings, Settings -> Application
-- Settings): RMS timings, commodity groups, product square-off, client square-off blocking and the
-- margin formula; OMS baskets, basket mappings and processes; the general (chart, MTM) settings
-- and the "ultimate" settings. Most calls run with IDB.Schema "FLIP_SURVEILLANCE", so 009 calls
-- FLIP_SURVEILLANCE_<SPName>; the basket and formula calls clear the schema first and name the
-- procedure in full. Parameter names are the ones the callers pass; columns are qualified with an
-- alias, since an unqualified name that is also a parameter means the parameter.

-- RMS server settings by key: the auto square-off timings (exchange|productid|category|time~...,
-- sent to the RMS with the subject MESSAGEFORMATTORMS) and the saved MCX commodity groups.
CREATE TABLE IF NOT EXISTS RMSServerSettings (
    KeyName VARCHAR(50) PRIMARY KEY, KeyValue TEXT NOT NULL, MessageFormatToRMS VARCHAR(100) NOT NULL DEFAULT ''
) ENGINE=InnoDB;
INSERT IGNORE INTO RMSServerSettings VALUES ('AUTOSQUAREOFFTIMINGS', '', 'AutoSqOffTimings'), ('AGRICOMMODITYGROUPS', '', '');

-- The commodity groups the MCX square-off can be set for (upper case: the screen upper-cases input).
CREATE TABLE IF NOT EXISTS RMSCommodityGroups (CommodityGroup VARCHAR(50) PRIMARY KEY) ENGINE=InnoDB;
INSERT IGNORE INTO RMSCommodityGroups VALUES ('AGRI'), ('BULLION'), ('ENERGY'), ('METAL');

-- RMS general settings: KEYNAME, its value and the subject the RMS knows it by.
CREATE TABLE IF NOT EXISTS RMSSettings (
    KeyName VARCHAR(50) PRIMARY KEY, KeyValue VARCHAR(100) NOT NULL DEFAULT '', MessageFormatToRMS VARCHAR(100) NOT NULL DEFAULT ''
) ENGINE=InnoDB;
INSERT IGNORE INTO RMSSettings VALUES ('AUTOSQUAREOFFSTARTTIME', '09:15:00', 'AutoSqOffStartTime'),
    ('AUTOSQUAREOFFENDTIME', '15:15:00', 'AutoSqOffEndTime'), ('COMBINED_RISK_MANAGEMENT', 'NO', ''),
    ('ENABLEAUTOSQUAREOFF', '0', 'EnableAutoSqOff'), ('MGNVIOLATIONCALCSTARTTIME', '09:15:00', 'MvStartTime'),
    ('MGNVIOLATIONCALCENDTIME', '15:30:00', 'MvEndTime'), ('MINIMUMSQUAREOFFDEBITVALUE', '0', 'MinSqaDebitValue'),
    ('RTDEBITLIMIT', '0', 'RtDebitLmt'), ('SQUAREOFFRECOVERYPERCENTAGE', '0', 'SquareoffRecoveryPercentage');

-- Products the RMS squares off automatically, by venue, product (portfolio type) and client type.
CREATE TABLE IF NOT EXISTS RMSSqOffProducts (
    VenueCode VARCHAR(20) NOT NULL, ProductName VARCHAR(50) NOT NULL, PortfolioType INT NOT NULL,
    ClientType VARCHAR(30) NOT NULL, AutoSqOffFlag INT NOT NULL DEFAULT 1,
    PRIMARY KEY (VenueCode, PortfolioType, ClientType)
) ENGINE=InnoDB;
INSERT IGNORE INTO RMSSqOffProducts (VenueCode, ProductName, PortfolioType, ClientType)
    SELECT v.VenueCode, p.PRODUCTNAME, p.PRODUCTID, c.ClientType FROM Venue v CROSS JOIN PRODUCTS p
    CROSS JOIN (SELECT 'CLI-RETAIL' AS ClientType UNION SELECT 'CLI-ONLINE') c WHERE v.Active = 'Y';

-- Codes blocked from the RMS square-off: group 1 user, 2 location, 3 region, 4 client type;
-- BlockFlag 1 daily, 0 permanent.
CREATE TABLE IF NOT EXISTS RMSExcludedUsers (
    GroupCode INT NOT NULL, Code VARCHAR(50) NOT NULL, BlockFlag INT NOT NULL DEFAULT 0,
    EDate DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, PRIMARY KEY (GroupCode, Code)
) ENGINE=InnoDB;

-- The client margin formula (MTM and NLV numerator and denominator).
CREATE TABLE IF NOT EXISTS RMSClientMarginFormula (
    KeyName VARCHAR(30) PRIMARY KEY, KeyValue TEXT NOT NULL, EUser VARCHAR(50)
) ENGINE=InnoDB;
INSERT IGNORE INTO RMSClientMarginFormula (KeyName, KeyValue) VALUES ('MTMNUMERATOR', 'MTM'), ('MTMDENOMINATOR', ''),
    ('NLVNUMERATOR', ''), ('NLVDENOMINATOR', '');

-- The fields a formula may name (shown name to the RMS field) and the formula saved from them.
CREATE TABLE IF NOT EXISTS RMSFormulaFields (FieldName VARCHAR(50) PRIMARY KEY, FieldKey VARCHAR(50) NOT NULL) ENGINE=InnoDB;
INSERT IGNORE INTO RMSFormulaFields VALUES ('Ledger', 'LEDGERBALANCE'), ('Collateral', 'COLLATERALVALUE'),
    ('BookedPL', 'BOOKEDPL'), ('Margin', 'MARGINUTILISED');
CREATE TABLE IF NOT EXISTS NLVFormula (
    FormulaId INT PRIMARY KEY, FormulaParameter TEXT NOT NULL, Remarks TEXT NOT NULL
) ENGINE=InnoDB;
INSERT IGNORE INTO NLVFormula VALUES (1, 'Ledger+Collateral', '+LEDGERBALANCE+COLLATERALVALUE');

-- Baskets of securities with their margins, mapped to a client type and product.
CREATE TABLE IF NOT EXISTS Baskets (
    BasketId INT AUTO_INCREMENT PRIMARY KEY, BasketName VARCHAR(100) NOT NULL UNIQUE, ApplyVarMargin CHAR(1) NOT NULL DEFAULT '0'
) ENGINE=InnoDB;
INSERT IGNORE INTO Baskets (BasketName) VALUES ('DEFAULT');
CREATE TABLE IF NOT EXISTS BasketDetails (
    BasketId INT NOT NULL, VenueCode VARCHAR(20) NOT NULL, VenueScripCode VARCHAR(30) NOT NULL,
    InstrumentType VARCHAR(20) NOT NULL DEFAULT '', SecurityCode VARCHAR(50) NOT NULL DEFAULT '',
    Status VARCHAR(10) NOT NULL DEFAULT '', Margin DECIMAL(20,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (BasketId, VenueCode, VenueScripCode)
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS BasketMappings (
    ClientType VARCHAR(30) NOT NULL, ProductType VARCHAR(30) NOT NULL, BasketId INT NOT NULL,
    EUser VARCHAR(50), PRIMARY KEY (ClientType, ProductType, BasketId)
) ENGINE=InnoDB;
CREATE TABLE IF NOT EXISTS BasketMappingKeyValues (
    ClientType VARCHAR(30) NOT NULL, ProductType VARCHAR(30) NOT NULL, KeyName VARCHAR(50) NOT NULL,
    KeyCaption VARCHAR(100) NOT NULL DEFAULT '', KeyValue VARCHAR(50) NOT NULL DEFAULT '',
    PRIMARY KEY (ClientType, ProductType, KeyName)
) ENGINE=InnoDB;
-- The caption each key is shown with (the screen takes the stored caption over its own layout).
CREATE TABLE IF NOT EXISTS BasketKeyCaptions (
    KeyName VARCHAR(50) NOT NULL PRIMARY KEY, KeyCaption VARCHAR(100) NOT NULL
) ENGINE=InnoDB;
INSERT IGNORE INTO BasketKeyCaptions VALUES ('EXPMULTIPLIER', 'EXPOSURE MULTIPLIER'), ('OTHERCHARGES', 'OTHER CHARGES'),
    ('BROKERAGEFACTOR', 'BROKERAGE FACTOR'), ('BROKERAGE', 'BROKERAGE %'), ('MAXBROKERAGE', 'MAXIMUM BROKERAGE VALUE'),
    ('SPANMARGINREQ', 'SPAN'), ('ADDTIONALMARGINREQ', 'ADDITIONAL MARGIN'), ('FLATREQ', 'FLAT'),
    ('BUYEXPMULTIPLIER', 'BUY EXPOSURE'), ('SMARTPLUSMINMARGIN', 'SMARTPLUS MINIMUM MARGIN'),
    ('SMARTPLUSMARGINPERCENT', 'SMARTPLUS MARGIN %');

-- OMS processes a basket mapping may need.
CREATE TABLE IF NOT EXISTS OMSProcesses (
    ProcessId INT PRIMARY KEY, ProcessName VARCHAR(100) NOT NULL, Remarks VARCHAR(200) NOT NULL DEFAULT ''
) ENGINE=InnoDB;
INSERT IGNORE INTO OMSProcesses VALUES (1, 'MARGINCHECK', 'Checks the margin before an order goes out'),
    (2, 'EXPOSURECHECK', 'Checks the exposure limit'), (3, 'PRICERANGECHECK', 'Checks the daily price range');
CREATE TABLE IF NOT EXISTS BasketOMSProcesses (
    ClientType VARCHAR(30) NOT NULL, ProductType VARCHAR(30) NOT NULL, ProcessId INT NOT NULL,
    PRIMARY KEY (ClientType, ProductType, ProcessId)
) ENGINE=InnoDB;

-- Company-wide settings by key (spSearch ULTIMATESETTINGS, spIorUCompanysettings); SortOrder is
-- the row order SPGETSETULTIMATESETTINGS GET returns (the Settings page reads them by position).
CREATE TABLE IF NOT EXISTS UltimateSettings (
    UltimateKey VARCHAR(100) PRIMARY KEY, UltimatePath VARCHAR(200) NOT NULL DEFAULT '',
    Component VARCHAR(30) NOT NULL DEFAULT '', SortOrder INT NULL
) ENGINE=InnoDB;
INSERT IGNORE INTO UltimateSettings VALUES ('ENABLEOTP', 'NO', 'FE', 1), ('ENABLEPIECHART', 'NO', 'FE', 2),
    ('Allowconversionwithexistingposition', 'NO', 'OMS', 3), ('AllowTradingInFAOBanned', 'NO', 'OMS', 4),
    ('appConfig.oms.flair.getDpr', 'NO', 'OMS', 5), ('SHOWTHIRDPARTYGRAPH', '0', 'FE', 6),
    ('CASHPOSITIONGRIDTYPE', '0', 'FE', 7), ('appConfig.oms.needTotalMtmCalc', 'false', 'OMS', 8),
    ('appConfig.oms.totalMtmCalcFromRMSFlag', 'false', 'OMS', 9), ('HIGHLIGHTCONVERTEDPOSITION', 'NO', 'FE', 10),
    ('WatchDoubleClickOption', 'MBP', 'FE', 11), ('DPRCHECKINORDER', 'false', 'FE', 12),
    ('ENABLETOPRANKINGSORT', 'NO', 'FE', 13), ('appConfig.oms.flair.checkPriceRange', 'false', 'OMS', NULL),
    ('DEFAULTTICKCHARTENABLE', 'TRUE', 'CHART', NULL), ('MINIMUMCHARTPLOTINGINTERVALINSEC', '5', 'CHART', NULL);

DELIMITER //

-- P_TYPE: GETAGRICOMMCX (the groups to pick from), GETSAVEDAGRICOMMCX (the saved comma list),
-- PRODUCTS (each venue's products as name:id,name:id), SETTINGS (the timings and their subject),
-- SAVEDATA (the timings) and SAVEAGRICOMMCX (the groups), which answer 1.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETSETRMSSERVERSETTINGS(IN P_TYPE VARCHAR(30), IN P_DATA TEXT)
BEGIN
    CASE P_TYPE
    WHEN 'GETAGRICOMMCX' THEN
        SELECT g.CommodityGroup AS COMMODITYGROUP FROM RMSCommodityGroups g ORDER BY g.CommodityGroup;
    WHEN 'GETSAVEDAGRICOMMCX' THEN
        SELECT s.KeyValue FROM RMSServerSettings s WHERE s.KeyName = 'AGRICOMMODITYGROUPS' AND s.KeyValue <> '';
    WHEN 'PRODUCTS' THEN
        SELECT v.VenueCode AS VENUECODE,
            (SELECT GROUP_CONCAT(CONCAT(p.PRODUCTNAME, ':', p.PRODUCTID) ORDER BY p.PRODUCTID) FROM PRODUCTS p) AS PRODUCT
        FROM Venue v WHERE v.Active = 'Y' ORDER BY v.VenueCode;
    WHEN 'SETTINGS' THEN
        SELECT s.KeyValue AS KEYVALUE, s.MessageFormatToRMS AS MESSAGEFORMATTORMS FROM RMSServerSettings s
        WHERE s.KeyName = 'AUTOSQUAREOFFTIMINGS';
    WHEN 'SAVEDATA' THEN
        UPDATE RMSServerSettings s SET s.KeyValue = P_DATA WHERE s.KeyName = 'AUTOSQUAREOFFTIMINGS';
        SELECT '1' AS RESULT;
    WHEN 'SAVEAGRICOMMCX' THEN
        UPDATE RMSServerSettings s SET s.KeyValue = P_DATA WHERE s.KeyName = 'AGRICOMMODITYGROUPS';
        SELECT '1' AS RESULT;
    END CASE;
END //

-- GET lists the RMS settings; SET stores the value of one key.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPRMSSETTINGS(IN P_TYPE VARCHAR(10), IN P_KEYNAME VARCHAR(50),
    IN P_KEYVALUE VARCHAR(100), IN P_MISC1 VARCHAR(50), IN P_MISC2 VARCHAR(50))
BEGIN
    IF P_TYPE = 'SET' THEN
        UPDATE RMSSettings s SET s.KeyValue = P_KEYVALUE WHERE s.KeyName = P_KEYNAME;
        SELECT ROW_COUNT() AS RESULT;
    ELSE
        SELECT s.KeyName AS KEYNAME, s.KeyValue AS KEYVALUE, s.MessageFormatToRMS AS MESSAGEFORMATTORMS
        FROM RMSSettings s ORDER BY s.KeyName;
    END IF;
END //

-- GET lists the products and their auto square-off flag; SET stores one row's flag.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETSETRMSSQROFFPRDCTS(IN P_Type VARCHAR(10), IN P_VENUECODE VARCHAR(20),
    IN P_PRODUCTNAME VARCHAR(50), IN P_PORTFOLIOTYPE INT, IN P_CLIENTTYPE VARCHAR(30), IN P_AUTOSQROFFFLAG INT)
BEGIN
    IF P_Type = 'SET' THEN
        INSERT INTO RMSSqOffProducts VALUES (P_VENUECODE, P_PRODUCTNAME, P_PORTFOLIOTYPE, P_CLIENTTYPE, P_AUTOSQROFFFLAG)
            ON DUPLICATE KEY UPDATE ProductName = VALUES(ProductName), AutoSqOffFlag = VALUES(AutoSqOffFlag);
        SELECT '1' AS RESULT;
    ELSE
        SELECT q.VenueCode AS VENUECODE, q.ProductName AS PRODUCTNAME, q.PortfolioType AS PORTFOLIOTYPE,
            q.ClientType AS CLIENTTYPE, q.AutoSqOffFlag AS AUTOSQUAREOFFFLAG
        FROM RMSSqOffProducts q ORDER BY q.VenueCode, q.PortfolioType, q.ClientType;
    END IF;
END //

-- GET lists the codes of a group blocked daily (flag 1) or permanently (0); I blocks a code
-- (answers 1, or for a user already blocked DAILY = its flag, else 2); D unblocks it (1, or 3
-- when it was not blocked).
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPEXCLUDEDRMSUSERS(IN P_TYPE VARCHAR(5), IN P_GROUPCODE INT,
    IN P_CODE VARCHAR(50), IN P_BLOCKFLAG INT)
BEGIN
    IF P_TYPE = 'I' THEN
        IF EXISTS (SELECT 1 FROM RMSExcludedUsers x WHERE x.GroupCode = P_GROUPCODE AND x.Code = P_CODE) THEN
            IF P_GROUPCODE = 1 THEN
                SELECT '2' AS RESULT, x.BlockFlag AS DAILY FROM RMSExcludedUsers x WHERE x.GroupCode = P_GROUPCODE AND x.Code = P_CODE;
            ELSE
                SELECT '2' AS RESULT;
            END IF;
        ELSE
            INSERT INTO RMSExcludedUsers (GroupCode, Code, BlockFlag) VALUES (P_GROUPCODE, P_CODE, P_BLOCKFLAG);
            SELECT '1' AS RESULT;
        END IF;
    ELSEIF P_TYPE = 'D' THEN
        DELETE FROM RMSExcludedUsers WHERE GroupCode = P_GROUPCODE AND Code = P_CODE AND BlockFlag = P_BLOCKFLAG;
        SELECT IF(ROW_COUNT() > 0, '1', '3') AS RESULT;
    ELSE
        SELECT x.Code AS CODE FROM RMSExcludedUsers x WHERE x.GroupCode = P_GROUPCODE AND x.BlockFlag = P_BLOCKFLAG ORDER BY x.Code;
    END IF;
END //

-- GET lists the formula parts as KEYNAME / KEYVALUE; SET stores all four.
CREATE OR REPLACE PROCEDURE FLIP_RMS_GETORSETCLIENTMARGINFORMULA(IN P_TYPE VARCHAR(10), IN P_MTMNUM TEXT, IN P_MTMDENO TEXT,
    IN P_NLVNUM TEXT, IN P_NLVDENO TEXT, IN P_EUSER VARCHAR(50))
BEGIN
    IF P_TYPE = 'SET' THEN
        REPLACE INTO RMSClientMarginFormula VALUES ('MTMNUMERATOR', P_MTMNUM, P_EUSER), ('MTMDENOMINATOR', P_MTMDENO, P_EUSER),
            ('NLVNUMERATOR', P_NLVNUM, P_EUSER), ('NLVDENOMINATOR', P_NLVDENO, P_EUSER);
    END IF;
    SELECT f.KeyName AS KEYNAME, f.KeyValue AS KEYVALUE FROM RMSClientMarginFormula f ORDER BY f.KeyName;
END //

-- GET answers two tables: the fields a formula may name (name, RMS field) and the saved formula
-- (id, formula, its RMS form); SET stores the formula and its RMS form as remarks.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETORSET_NLVFORMULAPARAM(IN P_Type VARCHAR(10), IN P_FORMULA_PARAMETER TEXT,
    IN P_REMARKS TEXT)
BEGIN
    IF P_Type = 'SET' THEN
        REPLACE INTO NLVFormula VALUES (1, P_FORMULA_PARAMETER, P_REMARKS);
        SELECT '1' AS RESULT;
    ELSE
        SELECT f.FieldName, f.FieldKey FROM RMSFormulaFields f ORDER BY f.FieldName;
        SELECT n.FormulaId, n.FormulaParameter, n.Remarks FROM NLVFormula n ORDER BY n.FormulaId;
    END IF;
END //

-- GET with no basket id lists the baskets; with one, that basket's securities. SET creates
-- (id 0) or renames the basket and applies the added / modified entries
-- (venue:scrip:type:security:status:margin|) and the deleted ones (venue:scrip:type:security|);
-- DELETE removes a basket. Each answers FLAG (SUCCESS or the reason).
CREATE OR REPLACE PROCEDURE FLIP_SPGETORSETBASKETDETAILS(IN P_TYPE VARCHAR(10), IN P_BASKETID VARCHAR(20),
    IN P_BASKETNAME VARCHAR(100), IN P_ADDED_BASKETDETAILS TEXT, IN P_MODIFIED_BASKETDETAILS TEXT,
    IN P_DELETED_BASKETDETAILS TEXT, IN P_APPLYVARMARGIN VARCHAR(5))
proc: BEGIN
    DECLARE v_id INT;
    DECLARE v_list TEXT;
    DECLARE v_item TEXT;
    IF P_TYPE = 'GET' THEN
        IF IFNULL(P_BASKETID, '') = '' THEN
            SELECT b.BasketId AS BASKETID, b.BasketName AS BASKETNAME FROM Baskets b ORDER BY b.BasketId;
        ELSE
            SELECT d.VenueScripCode, d.VenueCode,
                CONCAT_WS('-', d.VenueCode, d.SecurityCode, s.Series, NULLIF(d.InstrumentType, ''), NULLIF(s.CallPut, '')) AS symbolname,
                d.Status, d.Margin, d.InstrumentType AS INSTRUMENTTYPE, d.SecurityCode, b.ApplyVarMargin AS MARGINFLAG
            FROM BasketDetails d JOIN Baskets b ON b.BasketId = d.BasketId
            LEFT JOIN Security s ON s.VenueCode = d.VenueCode AND s.VenueScripCode = d.VenueScripCode
            WHERE d.BasketId = P_BASKETID ORDER BY d.VenueCode, d.SecurityCode;
        END IF;
        LEAVE proc;
    END IF;
    IF P_TYPE = 'DELETE' THEN
        DELETE FROM BasketDetails WHERE BasketId = P_BASKETID;
        DELETE FROM BasketMappings WHERE BasketId = P_BASKETID;
        DELETE FROM Baskets WHERE BasketId = P_BASKETID;
        SELECT IF(ROW_COUNT() > 0, 'SUCCESS', 'Basket not found') AS FLAG;
        LEAVE proc;
    END IF;
    SET v_id = NULLIF(CAST(IFNULL(P_BASKETID, '0') AS SIGNED), 0);
    IF EXISTS (SELECT 1 FROM Baskets b WHERE b.BasketName = TRIM(P_BASKETNAME) AND NOT b.BasketId <=> v_id) THEN
        SELECT 'Basket name already exists' AS FLAG;
        LEAVE proc;
    END IF;
    IF v_id IS NULL THEN
        INSERT INTO Baskets (BasketName, ApplyVarMargin) VALUES (TRIM(P_BASKETNAME), P_APPLYVARMARGIN);
        SET v_id = LAST_INSERT_ID();
    ELSE
        UPDATE Baskets b SET b.BasketName = TRIM(P_BASKETNAME), b.ApplyVarMargin = P_APPLYVARMARGIN WHERE b.BasketId = v_id;
    END IF;
    SET v_list = CONCAT(IFNULL(P_ADDED_BASKETDETAILS, ''), IFNULL(P_MODIFIED_BASKETDETAILS, ''));
    WHILE v_list <> '' DO
        SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
        IF v_item <> '' THEN
            REPLACE INTO BasketDetails VALUES (v_id, SUBSTRING_INDEX(v_item, ':', 1),
                SUBSTRING_INDEX(SUBSTRING_INDEX(v_item, ':', 2), ':', -1), SUBSTRING_INDEX(SUBSTRING_INDEX(v_item, ':', 3), ':', -1),
                SUBSTRING_INDEX(SUBSTRING_INDEX(v_item, ':', 4), ':', -1), SUBSTRING_INDEX(SUBSTRING_INDEX(v_item, ':', 5), ':', -1),
                CAST(SUBSTRING_INDEX(v_item, ':', -1) AS DECIMAL(20,2)));
        END IF;
    END WHILE;
    SET v_list = IFNULL(P_DELETED_BASKETDETAILS, '');
    WHILE v_list <> '' DO
        SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
        DELETE FROM BasketDetails WHERE BasketId = v_id AND VenueCode = SUBSTRING_INDEX(v_item, ':', 1)
            AND VenueScripCode = SUBSTRING_INDEX(SUBSTRING_INDEX(v_item, ':', 2), ':', -1);
    END WHILE;
    SELECT 'SUCCESS' AS FLAG;
END //

-- GET answers two tables for a client type and product: the mapped baskets and the key values;
-- SET replaces both (baskets as id|id|, key values as NAME:value|) and answers FLAG.
CREATE OR REPLACE PROCEDURE FLIP_SP_GETORSET_BASKETMAPPINGS(IN P_TYPE VARCHAR(10), IN P_CLIENTTYPE VARCHAR(30),
    IN P_PRODUCTTYPE VARCHAR(30), IN P_BASKETDETAILS TEXT, IN P_KEYVALUE TEXT, IN p_euser VARCHAR(50),
    IN misc1 VARCHAR(50), IN misc2 VARCHAR(50))
BEGIN
    DECLARE v_list TEXT;
    DECLARE v_item TEXT;
    IF P_TYPE = 'SET' THEN
        DELETE FROM BasketMappings WHERE ClientType = P_CLIENTTYPE AND ProductType = P_PRODUCTTYPE;
        SET v_list = IFNULL(P_BASKETDETAILS, '');
        WHILE v_list <> '' DO
            SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
            IF v_item <> '' THEN
                INSERT IGNORE INTO BasketMappings VALUES (P_CLIENTTYPE, P_PRODUCTTYPE, CAST(v_item AS SIGNED), p_euser);
            END IF;
        END WHILE;
        SET v_list = IFNULL(P_KEYVALUE, '');
        WHILE v_list <> '' DO
            SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
            IF v_item <> '' THEN
                INSERT INTO BasketMappingKeyValues (ClientType, ProductType, KeyName, KeyValue)
                    VALUES (P_CLIENTTYPE, P_PRODUCTTYPE, SUBSTRING_INDEX(v_item, ':', 1), SUBSTRING_INDEX(v_item, ':', -1))
                    ON DUPLICATE KEY UPDATE KeyValue = VALUES(KeyValue);
            END IF;
        END WHILE;
        SELECT 'SUCCESS' AS FLAG;
    ELSE
        SELECT b.BasketName, b.BasketId FROM BasketMappings m JOIN Baskets b ON b.BasketId = m.BasketId
        WHERE m.ClientType = P_CLIENTTYPE AND m.ProductType = P_PRODUCTTYPE ORDER BY b.BasketName;
        SELECT k.KeyName AS KEYNAME, COALESCE(NULLIF(k.KeyCaption, ''), c.KeyCaption, '') AS KeyCaption, k.KeyValue AS KEYVALUE
        FROM BasketMappingKeyValues k LEFT JOIN BasketKeyCaptions c ON c.KeyName = k.KeyName
        WHERE k.ClientType = P_CLIENTTYPE AND k.ProductType = P_PRODUCTTYPE ORDER BY k.KeyName;
    END IF;
END //

-- GET answers the processes a client type and product does not need, then those it needs; SET
-- replaces the needed ones (id|id|).
CREATE OR REPLACE PROCEDURE FLIP_SPGETORSETBASKETOMSPROCESSES(IN P_TYPE VARCHAR(10), IN P_CLIENTTYPE VARCHAR(30),
    IN P_PRODUCTTYPE VARCHAR(30), IN P_NEEDEDPROCESSES TEXT)
BEGIN
    DECLARE v_list TEXT;
    DECLARE v_item TEXT;
    IF P_TYPE = 'SET' THEN
        DELETE FROM BasketOMSProcesses WHERE ClientType = P_CLIENTTYPE AND ProductType = P_PRODUCTTYPE;
        SET v_list = IFNULL(P_NEEDEDPROCESSES, '');
        WHILE v_list <> '' DO
            SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
            IF v_item <> '' THEN
                INSERT IGNORE INTO BasketOMSProcesses VALUES (P_CLIENTTYPE, P_PRODUCTTYPE, CAST(v_item AS SIGNED));
            END IF;
        END WHILE;
        SELECT 'SUCCESS' AS FLAG;
    ELSE
        SELECT p.ProcessName, p.ProcessId, p.Remarks FROM OMSProcesses p
        WHERE p.ProcessId NOT IN (SELECT o.ProcessId FROM BasketOMSProcesses o WHERE o.ClientType = P_CLIENTTYPE AND o.ProductType = P_PRODUCTTYPE)
        ORDER BY p.ProcessId;
        SELECT p.ProcessName, p.ProcessId, p.Remarks FROM OMSProcesses p
        JOIN BasketOMSProcesses o ON o.ProcessId = p.ProcessId AND o.ClientType = P_CLIENTTYPE AND o.ProductType = P_PRODUCTTYPE
        ORDER BY p.ProcessId;
    END IF;
END //

-- Stores one company setting (key, value, component); A adds, anything else updates.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spIorUCompanysettings(IN p_AorE CHAR(1), IN p_Ultimatekey VARCHAR(100),
    IN p_Ultimatepath VARCHAR(200), IN p_COMPONENT VARCHAR(30))
    INSERT INTO UltimateSettings (UltimateKey, UltimatePath, Component) VALUES (p_Ultimatekey, p_Ultimatepath, IFNULL(p_COMPONENT, ''))
        ON DUPLICATE KEY UPDATE UltimatePath = VALUES(UltimatePath), Component = IF(VALUES(Component) = '', Component, VALUES(Component)) //

-- GET answers the Settings page's keys and values in its fixed order; SET stores KEY:VALUE| pairs
-- and answers 1.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETSETULTIMATESETTINGS(IN P_TYPE VARCHAR(10), IN P_DATA TEXT)
BEGIN
    DECLARE v_list TEXT;
    DECLARE v_item TEXT;
    IF P_TYPE = 'SET' THEN
        SET v_list = IFNULL(P_DATA, '');
        WHILE v_list <> '' DO
            SET v_item = SUBSTRING_INDEX(v_list, '|', 1), v_list = SUBSTRING(v_list, LENGTH(v_item) + 2);
            IF v_item <> '' THEN
                INSERT INTO UltimateSettings (UltimateKey, UltimatePath) VALUES (SUBSTRING_INDEX(v_item, ':', 1), SUBSTRING_INDEX(v_item, ':', -1))
                    ON DUPLICATE KEY UPDATE UltimatePath = VALUES(UltimatePath);
            END IF;
        END WHILE;
        SELECT '1' AS RESULT;
    ELSE
        SELECT u.UltimateKey AS ULTIMATEKEY, u.UltimatePath AS ULTIMATEPATH FROM UltimateSettings u
        WHERE u.SortOrder IS NOT NULL ORDER BY u.SortOrder;
    END IF;
END //

DELIMITER ;
