-- User administration of the Surveillance program (028 frmAdminModule, Master -> User Settings):
-- roles, the company, venues and their exchange connections, locations, users with their venue
-- accounts and memberships, saved profiles, photos, banks, DP and geographic areas.
-- The program runs with IDB.Schema "FLIP_SURVEILLANCE", so 009 calls FLIP_SURVEILLANCE_<SPName>.
-- Parameter names are the ones the callers pass; columns are qualified with a table alias,
-- because inside a procedure an unqualified name that is also a parameter means the parameter.

-- Roles: the tree asks GetNextRole for the role with the next higher RoleLevel (Role = level).
-- Also the start-up's roles (Users.RoleId): below 16 all rights, 20/30/40/50 view only; EventHandler.HideMenues hides by role.
CREATE TABLE IF NOT EXISTS UserRoles (
    Role       INT PRIMARY KEY,
    RoleName   VARCHAR(50) NOT NULL UNIQUE,
    RoleLevel  INT NOT NULL
) ENGINE=InnoDB;
INSERT IGNORE INTO UserRoles VALUES (10,'ADMINISTRATOR',10),(11,'MANAGEMENTUSERS',11),(12,'RMSUSERS',12),
    (14,'RISKUSERS',14),(15,'CORPORATEDEALER',15),(18,'CALLCENTERDEALERS',18),(20,'ZONALMANAGER',20),
    (30,'REGIONMANAGER',30),(40,'BRANCHMANAGER',40),(50,'DEALER',50),(60,'CLIENT',60);

CREATE TABLE IF NOT EXISTS Company (
    CompanyId   BIGINT PRIMARY KEY,
    CompanyName VARCHAR(100) NOT NULL
) ENGINE=InnoDB;
INSERT IGNORE INTO Company VALUES (1,'FLIP SECURITIES');

-- Venues (spSearch VENUE): inactive ones ('N') are left out of the user's venue grid. The start-up
-- (db/11 SPGETVENUES) reads those with a VenueId: gsVenue (code to VenueId), gsVenueSegment,
-- gsmarginType, and the trading session's exchanges (prefix and type as 027's ExchangeHelper takes
-- them; SymbolVersion is the symbol-list version "major|minor|download|precision" of the prefix).
CREATE TABLE IF NOT EXISTS Venue (
    VenueCode         VARCHAR(20) PRIMARY KEY,
    VenueName         VARCHAR(100),
    Active            CHAR(1) NOT NULL DEFAULT 'Y',
    MaximumOrderValue DECIMAL(20,2) NOT NULL DEFAULT 0,
    MaximumOrderQty   BIGINT NOT NULL DEFAULT 0,
    VenueId INT UNIQUE, Segment INT NOT NULL DEFAULT 1, MarginType INT NOT NULL DEFAULT 1,
    ExgPrefix VARCHAR(10), ExgType VARCHAR(10), SymbolVersion VARCHAR(50)
) ENGINE=InnoDB;
INSERT IGNORE INTO Venue VALUES ('NSE','National Stock Exchange','Y',2500000,100000,1,1,1,'0','CM','1|0|1|2'),
    ('BSE','Bombay Stock Exchange','Y',2500000,100000,2,1,1,'3','CM','1|0|1|2'),
    ('NSEFO','NSE Futures and Options','Y',5000000,50000,3,2,1,'2','FO','1|0|1|2');

-- Exchange connections (spSearch EC): the CTCL user id a venue account trades under.
CREATE TABLE IF NOT EXISTS ExchangeConnection (
    VenueCode  VARCHAR(20) NOT NULL,
    CTCLUserId VARCHAR(30) NOT NULL,
    PRIMARY KEY (VenueCode, CTCLUserId)
) ENGINE=InnoDB;
INSERT IGNORE INTO ExchangeConnection VALUES ('NSE','11111'),('BSE','22222'),('NSEFO','33333');

-- Locations (spSearch LOCATION, GETPARENTDEALERS).
CREATE TABLE IF NOT EXISTS Location (
    Location  VARCHAR(50) PRIMARY KEY,
    CompanyId BIGINT NOT NULL DEFAULT 1
) ENGINE=InnoDB;
INSERT IGNORE INTO Location VALUES ('MUMBAI',1),('CHENNAI',1);

-- Users: ParentUserCode is the node the user hangs under in the tree; ParentUsers is the
-- "|"-list of all users above it (hierarchy and other parents) that FillDetails reads back.
CREATE TABLE IF NOT EXISTS Users (
    UserCode              VARCHAR(30) PRIMARY KEY,
    UserName              VARCHAR(100) NOT NULL,
    Password              VARCHAR(100),
    RoleId                INT NOT NULL,
    ParentUserCode        VARCHAR(30),
    ParentUsers           VARCHAR(1000),
    CompanyId             BIGINT NOT NULL DEFAULT 1,
    Location              VARCHAR(50),
    Address1              VARCHAR(200), Address2 VARCHAR(200), City VARCHAR(50), State VARCHAR(50),
    PinCode               VARCHAR(10), PhoneNo VARCHAR(30), MobileNo VARCHAR(30), EmailId VARCHAR(100),
    PanNo                 VARCHAR(20), NIN VARCHAR(30), DOB DATE, PasswordExpiryDate DATE,
    ApplicationCatagory   VARCHAR(20), ClientType VARCHAR(30), ClientSubType VARCHAR(30),
    UserLimit             DECIMAL(20,2) NOT NULL DEFAULT 0,
    InvalidLogAttempt     INT NOT NULL DEFAULT 0,
    Status                TINYINT NOT NULL DEFAULT 1,
    MobileClient          TINYINT NOT NULL DEFAULT 0,
    ITClient              TINYINT NOT NULL DEFAULT 0,
    FlipThick             TINYINT NOT NULL DEFAULT 0,
    MarginTradeAllowed    TINYINT NOT NULL DEFAULT 0,
    TradingAllowed        TINYINT NOT NULL DEFAULT 0,
    StrictlyChkParentUser TINYINT NOT NULL DEFAULT 0,
    BpValidationReq       TINYINT NOT NULL DEFAULT 0,
    BrkgCalculationReq    TINYINT NOT NULL DEFAULT 0,
    MarginFundingAllowed  TINYINT NOT NULL DEFAULT 0,
    LimitValidationReq    TINYINT NOT NULL DEFAULT 0,
    OrderAllowed          TINYINT NOT NULL DEFAULT 0,
    SecWiseMarginCheckReq TINYINT NOT NULL DEFAULT 0,
    ExcludedRMSUser       TINYINT NOT NULL DEFAULT 1,
    HighRisk              TINYINT NOT NULL DEFAULT 0,
    IsTerminated            TINYINT NOT NULL DEFAULT 0,
    ExcludeRMSMessagePopup TINYINT NOT NULL DEFAULT 1,
    TFAToken              TINYINT NOT NULL DEFAULT 0,
    CollateralType        TINYINT NOT NULL DEFAULT 0,
    CollateralFixedMargin DECIMAL(20,2) NOT NULL DEFAULT 0,
    CollateralFlatPct     DECIMAL(10,4) NOT NULL DEFAULT 0,
    CollateralRecoveryPct DECIMAL(10,4) NOT NULL DEFAULT 0,
    UnsettledFlag         TINYINT NOT NULL DEFAULT 0,
    SuperUser             CHAR(1) NOT NULL DEFAULT 'N',
    EUser                 VARCHAR(30),
    LastUpdatedOn         DATETIME
) ENGINE=InnoDB;
INSERT IGNORE INTO Users (UserCode, UserName, Password, RoleId, Location, EmailId, ClientType, EUser, LastUpdatedOn)
    VALUES ('admin','ADMINISTRATOR','admin',10,'MUMBAI','admin@localhost','CLI-RETAIL','admin',NOW()),
    ('dealer1','DEALER ONE','dealer1pw',30,'MUMBAI','dealer1@example.com','CLI-RETAIL','admin',NOW()),
    ('trader1','TRADER ONE','trader1pw',40,'MUMBAI','trader1@example.com','CLI-RETAIL','admin',NOW());

CREATE TABLE IF NOT EXISTS UserAccount (
    UserCode    VARCHAR(30) NOT NULL,
    VenueCode   VARCHAR(20) NOT NULL,
    AccountId   VARCHAR(30), CTCLUserId VARCHAR(30), CustodianId VARCHAR(30),
    PRIMARY KEY (UserCode, VenueCode)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS UserVenueMembership (
    UserCode          VARCHAR(30) NOT NULL,
    VenueCode         VARCHAR(20) NOT NULL,
    Permission        VARCHAR(5),
    MinimumOrderValue DECIMAL(20,2) NOT NULL DEFAULT 0,
    MaximumOrderValue DECIMAL(20,2) NOT NULL DEFAULT 0,
    MaximumOrderQty   BIGINT NOT NULL DEFAULT 0,
    ClientType        VARCHAR(30), ProClient VARCHAR(5) NOT NULL DEFAULT 'CLI',
    MobileClient TINYINT NOT NULL DEFAULT 0, ITClient TINYINT NOT NULL DEFAULT 0, FlipThick TINYINT NOT NULL DEFAULT 0,
    FutBuy TINYINT NOT NULL DEFAULT 0, FutSell TINYINT NOT NULL DEFAULT 0, OptBuy TINYINT NOT NULL DEFAULT 0,
    OptSell TINYINT NOT NULL DEFAULT 0, SquareOff TINYINT NOT NULL DEFAULT 0,
    PRIMARY KEY (UserCode, VenueCode)
) ENGINE=InnoDB;

-- Profiles: a saved user shape (SPIORUUSERS*PROFILE), applied to a new user by name.
CREATE TABLE IF NOT EXISTS UsersProfile LIKE Users;
ALTER TABLE UsersProfile ADD COLUMN IF NOT EXISTS ProfileName VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE UsersProfile DROP PRIMARY KEY, ADD PRIMARY KEY (ProfileName);
CREATE TABLE IF NOT EXISTS UserAccountProfile LIKE UserAccount;
ALTER TABLE UserAccountProfile ADD COLUMN IF NOT EXISTS ProfileName VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE UserAccountProfile DROP PRIMARY KEY, ADD PRIMARY KEY (ProfileName, VenueCode);
CREATE TABLE IF NOT EXISTS UserVenueMembershipProfile LIKE UserVenueMembership;
ALTER TABLE UserVenueMembershipProfile ADD COLUMN IF NOT EXISTS ProfileName VARCHAR(50) NOT NULL DEFAULT '';
ALTER TABLE UserVenueMembershipProfile DROP PRIMARY KEY, ADD PRIMARY KEY (ProfileName, VenueCode);

CREATE TABLE IF NOT EXISTS UserImages (
    ImageType VARCHAR(20) NOT NULL, UserCode VARCHAR(30) NOT NULL, CompanyId BIGINT NOT NULL,
    Image LONGBLOB, PRIMARY KEY (ImageType, UserCode, CompanyId)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS BankMaster (BankCode VARCHAR(20) PRIMARY KEY, BankName VARCHAR(100) NOT NULL) ENGINE=InnoDB;
INSERT IGNORE INTO BankMaster VALUES ('HDFC','HDFC BANK'),('SBI','STATE BANK OF INDIA');

CREATE TABLE IF NOT EXISTS UserBankDetails (
    UserCode VARCHAR(30) NOT NULL, BankCode VARCHAR(20) NOT NULL, BankAcType VARCHAR(20), BankAcNo VARCHAR(30),
    PRIMARY KEY (UserCode, BankCode, BankAcNo)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS UserDPDetails (
    UserCode VARCHAR(30) NOT NULL, DPId VARCHAR(10), DPCode VARCHAR(20) NOT NULL, OtherDP CHAR(1), PanNo VARCHAR(20),
    HoldingNature VARCHAR(5), Client2Name VARCHAR(100), Client3Name VARCHAR(100), Client2Pan VARCHAR(20),
    Client3Pan VARCHAR(20), DPClientId VARCHAR(30), Client2KYC CHAR(1), Client3KYC CHAR(1), TaxStatus CHAR(1),
    Occupation VARCHAR(10), Sex CHAR(1), FHKYC CHAR(1), PRIMARY KEY (UserCode, DPCode)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS GeoArea (
    GAType VARCHAR(20) NOT NULL, GAName VARCHAR(50) NOT NULL, Description VARCHAR(200),
    Address1 VARCHAR(200), Address2 VARCHAR(200), Address3 VARCHAR(200), District VARCHAR(50), State VARCHAR(50),
    PinCode VARCHAR(10), Phone1 VARCHAR(30), Phone2 VARCHAR(30), Fax VARCHAR(30), EmailId VARCHAR(100),
    PRIMARY KEY (GAType, GAName)
) ENGINE=InnoDB;

DELIMITER //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetUserRoles(IN p_Roleid INT)
BEGIN
    SELECT r.Role, r.RoleName, r.RoleLevel FROM UserRoles r WHERE p_Roleid = 0 OR r.Role = p_Roleid ORDER BY r.RoleLevel;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetUserRoleDetails(IN p_Role BIGINT)
BEGIN
    SELECT r.Role, r.RoleName, r.RoleLevel FROM UserRoles r WHERE r.RoleLevel = p_Role;
END //

-- The user tree: one group per node type, or (p_UserGroup 'A') the users directly under
-- p_ExpandUserCode. Logins above role 15 see only themselves in the zonal group.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetUsers(IN p_UserGroup VARCHAR(30), IN p_ExpandUserCode VARCHAR(30), IN p_LoginUserCode VARCHAR(30))
BEGIN
    DECLARE vLoginRole INT DEFAULT (SELECT IFNULL(MAX(l.RoleId), 99) FROM Users l WHERE l.UserCode = p_LoginUserCode);
    IF p_UserGroup = 'A' THEN
        SELECT u.UserCode, u.UserName, u.RoleId, r.RoleName, r.RoleLevel, u.ParentUserCode,
               p.RoleId AS ParentUserGroup, u.Location AS LOCATION
        FROM Users u JOIN UserRoles r ON r.Role = u.RoleId LEFT JOIN Users p ON p.UserCode = u.ParentUserCode
        WHERE u.ParentUserCode = p_ExpandUserCode ORDER BY u.UserCode;
    ELSE
        SELECT u.UserCode, u.UserName, u.RoleId, r.RoleLevel
        FROM Users u JOIN UserRoles r ON r.Role = u.RoleId
        WHERE u.RoleId = CASE p_UserGroup WHEN 'ADMIN' THEN 10 WHEN 'MANAGEMENTUSERS' THEN 11 WHEN 'RMSUSERS' THEN 12
                  WHEN 'RISKUSERS' THEN 14 WHEN 'CORPORAT' THEN 15 WHEN 'CALLCENTER' THEN 18 WHEN 'RESEARCHUSERS' THEN 25
                  WHEN 'ZONALUSERS' THEN IF(vLoginRole <= 15, 20, vLoginRole) END
          AND (p_UserGroup <> 'ZONALUSERS' OR vLoginRole <= 15 OR u.UserCode = p_LoginUserCode)
        ORDER BY u.UserCode;
    END IF;
END //

-- Users above p_UserCode, from the top of the tree down (RoleId, usercode).
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetParentNode(IN p_UserCode VARCHAR(30))
BEGIN
    WITH RECURSIVE up AS (
        SELECT u.UserCode, u.ParentUserCode, u.RoleId, 0 AS Depth FROM Users u WHERE u.UserCode = p_UserCode
        UNION ALL
        SELECT p.UserCode, p.ParentUserCode, p.RoleId, up.Depth + 1 FROM Users p JOIN up ON p.UserCode = up.ParentUserCode
        WHERE up.Depth < 20)
    SELECT up.RoleId, up.UserCode AS usercode FROM up WHERE up.Depth > 0 ORDER BY up.Depth DESC;
END //

-- A row when p_ParentUser is p_UserCode itself or above it in the tree.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPVALIDATEUSER(IN p_UserCode VARCHAR(30), IN p_ParentUser VARCHAR(30), IN p_Type VARCHAR(10))
BEGIN
    WITH RECURSIVE up AS (
        SELECT u.UserCode, u.ParentUserCode, 0 AS Depth FROM Users u WHERE u.UserCode = p_UserCode
        UNION ALL
        SELECT p.UserCode, p.ParentUserCode, up.Depth + 1 FROM Users p JOIN up ON p.UserCode = up.ParentUserCode
        WHERE up.Depth < 20)
    SELECT up.UserCode FROM up WHERE up.UserCode = p_ParentUser;
END //

-- The user (table 0), venue rows (1), DP (2) and bank (3) rows, in the shape FillDetails reads.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpgetUserDetails(IN p_UserCode VARCHAR(30))
BEGIN
    SELECT u.UserCode, u.UserName, u.Address1, u.Address2, u.City, u.State, u.PinCode, u.PhoneNo, u.EmailId AS Emailid,
           u.NIN, u.RoleId AS ROLEID, u.InvalidLogAttempt, u.UserLimit AS `Limit`, u.Location, u.ParentUsers AS Parentusers,
           u.DOB, u.MobileNo AS MOBILENO, u.PanNo AS PANNO, u.ApplicationCatagory, u.Status, u.PasswordExpiryDate AS PassWordExpiryDate,
           u.ClientType, u.MobileClient, u.ITClient AS ITCLIENT, u.MarginTradeAllowed, u.TradingAllowed, u.StrictlyChkParentUser,
           u.BpValidationReq, u.BrkgCalculationReq, u.MarginFundingAllowed, u.LimitValidationReq, u.OrderAllowed,
           u.SecWiseMarginCheckReq, u.FlipThick AS FLIPTHICK, u.ExcludedRMSUser AS EXCLUDEDRMSUSER, u.HighRisk AS HIGHRISK,
           u.CollateralType AS COLLATERALTYPE, u.CollateralFixedMargin AS COLLATERALFIXEDMARGIN,
           u.CollateralFlatPct AS COLLATERALFLATPCT, u.CollateralRecoveryPct AS COLLATERALRECOVERYPCT,
           u.UnsettledFlag AS UNSETTLEDFLAG, u.IsTerminated AS `TERMINATED`, u.ExcludeRMSMessagePopup AS EXCLUDERMSMESSAGEPOPUP,
           u.TFAToken AS TFATOKEN, 0 AS MinimumOrderValue, 0 AS MaximumOrderValue
    FROM Users u WHERE u.UserCode = p_UserCode;
    SELECT m.VenueCode AS VENUECODE, m.MinimumOrderValue, m.MaximumOrderValue, m.MaximumOrderQty AS MAXIMUMORDERQTY,
           a.AccountId AS AccountID, a.CTCLUserId AS CTCLUSERID, a.CustodianId, m.Permission AS PERMISSION,
           m.ClientType AS CLIENTTYPE, m.ProClient AS PROCLIENT, m.MobileClient AS MOBILECLIENT, m.ITClient AS ITCLIENT,
           m.FlipThick AS FLIPTHICK, m.FutBuy AS FUTBUY, m.FutSell AS FUTSELL, m.OptBuy AS OPTBUY, m.OptSell AS OPTSELL,
           m.SquareOff AS SQUAREOFF
    FROM UserVenueMembership m LEFT JOIN UserAccount a ON a.UserCode = m.UserCode AND a.VenueCode = m.VenueCode
    WHERE m.UserCode = p_UserCode ORDER BY m.VenueCode;
    SELECT d.DPId AS DPID, d.DPCode AS DPCODE, d.OtherDP AS OTHERDP, d.PanNo AS PANNO, d.HoldingNature AS HOLDINGNATURE,
           d.Client2Name AS CLIENT2NAME, d.Client3Name AS CLIENT3NAME, d.Client2Pan AS CLIENT2PAN, d.Client3Pan AS CLIENT3PAN,
           d.DPClientId AS DPCLIENTID, d.Client2KYC AS CLIENT2KYC, d.Client3KYC AS CLIENT3KYC, d.TaxStatus AS TAXSTATUS,
           d.Occupation AS OCCUPATION, d.Sex AS SEX, d.FHKYC
    FROM UserDPDetails d WHERE d.UserCode = p_UserCode;
    SELECT b.BankCode AS BANKCODE, m.BankName AS BANKNAME, b.BankAcType AS BANKACTYPE, b.BankAcNo AS BANKACNO
    FROM UserBankDetails b LEFT JOIN BankMaster m ON m.BankCode = b.BankCode WHERE b.UserCode = p_UserCode;
END //

-- The user row of a save: added, or changed in place (an empty p_ParentUserCode keeps the parent).
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERS(IN p_UserCode VARCHAR(30), IN p_UserName VARCHAR(100),
    IN p_Password VARCHAR(100), IN p_RoleId INT, IN p_ParentUserCode VARCHAR(30), IN p_Location VARCHAR(50),
    IN p_Address VARCHAR(200), IN p_Address2 VARCHAR(200), IN p_City VARCHAR(50), IN p_State VARCHAR(50),
    IN p_PinCode VARCHAR(10), IN p_PhoneNo VARCHAR(30), IN p_MobileNo VARCHAR(30), IN p_Email VARCHAR(100),
    IN p_PanNo VARCHAR(20), IN p_NIN VARCHAR(30), IN p_DOB DATE, IN p_PasswordExpiryDate DATE,
    IN p_ApplicationCatagory VARCHAR(20), IN p_ClientType VARCHAR(30), IN p_ClientSubType VARCHAR(30),
    IN p_Limit DECIMAL(20,2), IN p_Active CHAR(1), IN p_Flags VARCHAR(40), IN p_CollateralType INT,
    IN p_CollateralFixedMargin DECIMAL(20,2), IN p_CollateralFlatPct DECIMAL(10,4), IN p_CollateralRecoveryPct DECIMAL(10,4),
    IN p_ParentUsers VARCHAR(1000), IN p_EUser VARCHAR(30))
BEGIN
    -- p_Flags: one digit each for MobileClient, ITClient, FlipThick, MarginTradeAllowed, TradingAllowed,
    -- StrictlyChkParentUser, BpValidationReq, BrkgCalculationReq, MarginFundingAllowed, LimitValidationReq,
    -- OrderAllowed, SecWiseMarginCheckReq, ExcludedRMSUser, HighRisk, IsTerminated, ExcludeRMSMessagePopup,
    -- TFAToken, UnsettledFlag.
    INSERT INTO Users (UserCode, UserName, Password, RoleId, ParentUserCode, Location, Address1, Address2, City, State,
        PinCode, PhoneNo, MobileNo, EmailId, PanNo, NIN, DOB, PasswordExpiryDate, ApplicationCatagory, ClientType,
        ClientSubType, UserLimit, Status, MobileClient, ITClient, FlipThick, MarginTradeAllowed, TradingAllowed,
        StrictlyChkParentUser, BpValidationReq, BrkgCalculationReq, MarginFundingAllowed, LimitValidationReq,
        OrderAllowed, SecWiseMarginCheckReq, ExcludedRMSUser, HighRisk, IsTerminated, ExcludeRMSMessagePopup, TFAToken,
        UnsettledFlag, CollateralType, CollateralFixedMargin, CollateralFlatPct, CollateralRecoveryPct, ParentUsers,
        EUser, LastUpdatedOn)
    VALUES (p_UserCode, p_UserName, p_Password, p_RoleId, NULLIF(p_ParentUserCode, ''), p_Location, p_Address, p_Address2,
        p_City, p_State, p_PinCode, p_PhoneNo, p_MobileNo, p_Email, p_PanNo, p_NIN, p_DOB, p_PasswordExpiryDate,
        p_ApplicationCatagory, p_ClientType, p_ClientSubType, p_Limit, IF(p_Active = 'Y', 1, 0),
        SUBSTR(p_Flags,1,1), SUBSTR(p_Flags,2,1), SUBSTR(p_Flags,3,1), SUBSTR(p_Flags,4,1), SUBSTR(p_Flags,5,1),
        SUBSTR(p_Flags,6,1), SUBSTR(p_Flags,7,1), SUBSTR(p_Flags,8,1), SUBSTR(p_Flags,9,1), SUBSTR(p_Flags,10,1),
        SUBSTR(p_Flags,11,1), SUBSTR(p_Flags,12,1), SUBSTR(p_Flags,13,1), SUBSTR(p_Flags,14,1), SUBSTR(p_Flags,15,1),
        SUBSTR(p_Flags,16,1), SUBSTR(p_Flags,17,1), SUBSTR(p_Flags,18,1), p_CollateralType, p_CollateralFixedMargin,
        p_CollateralFlatPct, p_CollateralRecoveryPct, p_ParentUsers, p_EUser, NOW())
    ON DUPLICATE KEY UPDATE UserName = VALUES(UserName), Password = IF(VALUES(Password) = '', Users.Password, VALUES(Password)),
        ParentUserCode = IFNULL(VALUES(ParentUserCode), Users.ParentUserCode), Location = VALUES(Location),
        Address1 = VALUES(Address1), Address2 = VALUES(Address2), City = VALUES(City), State = VALUES(State),
        PinCode = VALUES(PinCode), PhoneNo = VALUES(PhoneNo), MobileNo = VALUES(MobileNo), EmailId = VALUES(EmailId),
        PanNo = VALUES(PanNo), NIN = VALUES(NIN), DOB = VALUES(DOB), PasswordExpiryDate = VALUES(PasswordExpiryDate),
        ApplicationCatagory = VALUES(ApplicationCatagory), ClientType = VALUES(ClientType),
        ClientSubType = VALUES(ClientSubType), UserLimit = VALUES(UserLimit), Status = VALUES(Status),
        MobileClient = VALUES(MobileClient), ITClient = VALUES(ITClient), FlipThick = VALUES(FlipThick),
        MarginTradeAllowed = VALUES(MarginTradeAllowed), TradingAllowed = VALUES(TradingAllowed),
        StrictlyChkParentUser = VALUES(StrictlyChkParentUser), BpValidationReq = VALUES(BpValidationReq),
        BrkgCalculationReq = VALUES(BrkgCalculationReq), MarginFundingAllowed = VALUES(MarginFundingAllowed),
        LimitValidationReq = VALUES(LimitValidationReq), OrderAllowed = VALUES(OrderAllowed),
        SecWiseMarginCheckReq = VALUES(SecWiseMarginCheckReq), ExcludedRMSUser = VALUES(ExcludedRMSUser),
        HighRisk = VALUES(HighRisk), IsTerminated = VALUES(IsTerminated), ExcludeRMSMessagePopup = VALUES(ExcludeRMSMessagePopup),
        TFAToken = VALUES(TFAToken), UnsettledFlag = VALUES(UnsettledFlag), CollateralType = VALUES(CollateralType),
        CollateralFixedMargin = VALUES(CollateralFixedMargin), CollateralFlatPct = VALUES(CollateralFlatPct),
        CollateralRecoveryPct = VALUES(CollateralRecoveryPct), ParentUsers = VALUES(ParentUsers), EUser = VALUES(EUser),
        LastUpdatedOn = NOW();
    -- The venues are written again by the commands that follow in the same transaction.
    DELETE FROM UserAccount WHERE UserCode = p_UserCode;
    DELETE FROM UserVenueMembership WHERE UserCode = p_UserCode;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERACCOUNT(IN p_UserCode VARCHAR(30), IN p_Venue VARCHAR(20),
    IN p_AccountID VARCHAR(30), IN p_CTCLUserID VARCHAR(30), IN p_CustodianID VARCHAR(30))
BEGIN
    REPLACE INTO UserAccount VALUES (p_UserCode, p_Venue, p_AccountID, p_CTCLUserID, p_CustodianID);
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERVENUEMEMBERSHIP(IN p_UserCode VARCHAR(30), IN p_Venue VARCHAR(20),
    IN p_Permission VARCHAR(5), IN p_MinOrdVal DECIMAL(20,2), IN p_MaxOrdVal DECIMAL(20,2), IN p_MaxOrdQty BIGINT,
    IN p_ClientType VARCHAR(30), IN p_ProClient VARCHAR(5), IN p_Flags VARCHAR(10))
BEGIN
    -- p_Flags: MobileClient, ITClient, FlipThick, FutBuy, FutSell, OptBuy, OptSell, SquareOff.
    REPLACE INTO UserVenueMembership VALUES (p_UserCode, p_Venue, p_Permission, p_MinOrdVal, p_MaxOrdVal, p_MaxOrdQty,
        p_ClientType, p_ProClient, SUBSTR(p_Flags,1,1), SUBSTR(p_Flags,2,1), SUBSTR(p_Flags,3,1), SUBSTR(p_Flags,4,1),
        SUBSTR(p_Flags,5,1), SUBSTR(p_Flags,6,1), SUBSTR(p_Flags,7,1), SUBSTR(p_Flags,8,1));
END //

-- Deletes the user with its venue rows; refused while users hang under it.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPDELETEUSER(IN p_UserCode VARCHAR(30))
BEGIN
    IF EXISTS (SELECT 1 FROM Users c WHERE c.ParentUserCode = p_UserCode) THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Users exist under this user';
    END IF;
    DELETE FROM UserAccount WHERE UserCode = p_UserCode;
    DELETE FROM UserVenueMembership WHERE UserCode = p_UserCode;
    DELETE FROM UserBankDetails WHERE UserCode = p_UserCode;
    DELETE FROM UserDPDetails WHERE UserCode = p_UserCode;
    DELETE FROM Users WHERE UserCode = p_UserCode;
END //

-- Rename (tree label edit): the user's name, or the role's name.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpRenameUser(IN p_UserCode VARCHAR(30), IN p_UserName VARCHAR(100))
BEGIN
    UPDATE Users u SET u.UserName = p_UserName, u.LastUpdatedOn = NOW() WHERE u.UserCode = p_UserCode;
    SELECT IF(ROW_COUNT() > 0, 'SUCCESS', 'NOT FOUND') AS Result;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpRenameRole(IN p_Role VARCHAR(30), IN p_RoleName VARCHAR(50))
BEGIN
    UPDATE UserRoles r SET r.RoleName = p_RoleName WHERE r.Role = p_Role;
    SELECT IF(ROW_COUNT() > 0, 'SUCCESS', 'NOT FOUND') AS Result;
END //

-- The names equal to p_Value in table p_Table (Users.UserName or UserRoles.RoleName) other than
-- the row p_PK (by p_PKField): an empty result means the name is free.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spUniqueString(IN p_Field VARCHAR(30), IN p_Table VARCHAR(30),
    IN p_Value VARCHAR(100), IN p_PKField VARCHAR(30), IN p_PK VARCHAR(100))
BEGIN
    IF p_Table = 'Users' THEN
        SELECT UPPER(u.UserName) FROM Users u WHERE UPPER(u.UserName) = UPPER(p_Value) AND u.UserCode <> p_PK;
    ELSE
        SELECT UPPER(r.RoleName) FROM UserRoles r WHERE UPPER(r.RoleName) = UPPER(p_Value) AND r.RoleName <> p_PK;
    END IF;
END //

-- Moving a user: allowed onto a user of a lower role level that is not the user or below it.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpUserMoveValidate(IN p_UserCode VARCHAR(30), IN p_DestUserCode VARCHAR(30))
BEGIN
    DECLARE vMove INT DEFAULT (SELECT MAX(u.RoleId) FROM Users u WHERE u.UserCode = p_UserCode);
    DECLARE vDest INT DEFAULT (SELECT MAX(u.RoleId) FROM Users u WHERE u.UserCode = p_DestUserCode);
    WITH RECURSIVE up AS (
        SELECT u.UserCode, u.ParentUserCode, 0 AS Depth FROM Users u WHERE u.UserCode = p_DestUserCode
        UNION ALL
        SELECT p.UserCode, p.ParentUserCode, up.Depth + 1 FROM Users p JOIN up ON p.UserCode = up.ParentUserCode
        WHERE up.Depth < 20)
    SELECT IF(vMove IS NOT NULL AND vDest IS NOT NULL AND vDest < vMove
              AND NOT EXISTS (SELECT 1 FROM up WHERE up.UserCode = p_UserCode), 'Y', 'N') AS Result;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpMoveUser(IN p_UserCode VARCHAR(30), IN p_ParentUserCode VARCHAR(30), IN p_ParentUsers VARCHAR(1000))
BEGIN
    UPDATE Users u SET u.ParentUserCode = p_ParentUserCode, u.ParentUsers = p_ParentUsers, u.LastUpdatedOn = NOW()
    WHERE u.UserCode = p_UserCode;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetGeoAreaDetails(IN p_GAType VARCHAR(20), IN p_GAName VARCHAR(50))
BEGIN
    SELECT g.GAType, g.GAName, g.Description, g.Address1, g.Address2, g.Address3, g.District, g.EmailId AS emailid,
           g.Fax AS fax, g.Phone1, g.Phone2, g.PinCode, g.State
    FROM GeoArea g WHERE g.GAType = p_GAType AND g.GAName = p_GAName;
END //

-- Profiles: STATUS counts the profiles of that name; GETPROFILE lists them.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPProfile(IN P_Profile VARCHAR(50), IN p_Type VARCHAR(20))
BEGIN
    IF p_Type = 'STATUS' THEN
        SELECT COUNT(*) FROM UsersProfile p WHERE p.ProfileName = P_Profile;
    ELSE
        SELECT p.ProfileName AS PROFILENAME FROM UsersProfile p ORDER BY p.ProfileName;
    END IF;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERSPROFILE(IN p_UserCode VARCHAR(30), IN p_UserName VARCHAR(100),
    IN p_Password VARCHAR(100), IN p_RoleId INT, IN p_ParentUserCode VARCHAR(30), IN p_Location VARCHAR(50),
    IN p_Address VARCHAR(200), IN p_Address2 VARCHAR(200), IN p_City VARCHAR(50), IN p_State VARCHAR(50),
    IN p_PinCode VARCHAR(10), IN p_PhoneNo VARCHAR(30), IN p_MobileNo VARCHAR(30), IN p_Email VARCHAR(100),
    IN p_PanNo VARCHAR(20), IN p_NIN VARCHAR(30), IN p_DOB DATE, IN p_PasswordExpiryDate DATE,
    IN p_ApplicationCatagory VARCHAR(20), IN p_ClientType VARCHAR(30), IN p_ClientSubType VARCHAR(30),
    IN p_Limit DECIMAL(20,2), IN p_Active CHAR(1), IN p_Flags VARCHAR(40), IN p_CollateralType INT,
    IN p_CollateralFixedMargin DECIMAL(20,2), IN p_CollateralFlatPct DECIMAL(10,4), IN p_CollateralRecoveryPct DECIMAL(10,4),
    IN p_ParentUsers VARCHAR(1000), IN p_EUser VARCHAR(30), IN p_ProfileName VARCHAR(50))
BEGIN
    REPLACE INTO UsersProfile (ProfileName, UserCode, UserName, RoleId, Location, ApplicationCatagory, ClientType,
        ClientSubType, UserLimit, Status, MobileClient, ITClient, FlipThick, MarginTradeAllowed, TradingAllowed,
        StrictlyChkParentUser, BpValidationReq, BrkgCalculationReq, MarginFundingAllowed, LimitValidationReq,
        OrderAllowed, SecWiseMarginCheckReq, ExcludedRMSUser, HighRisk, IsTerminated, ExcludeRMSMessagePopup, TFAToken,
        UnsettledFlag, CollateralType, CollateralFixedMargin, CollateralFlatPct, CollateralRecoveryPct, ParentUsers,
        EUser, LastUpdatedOn)
    VALUES (p_ProfileName, p_UserCode, p_UserName, p_RoleId, p_Location, p_ApplicationCatagory, p_ClientType,
        p_ClientSubType, p_Limit, IF(p_Active = 'Y', 1, 0),
        SUBSTR(p_Flags,1,1), SUBSTR(p_Flags,2,1), SUBSTR(p_Flags,3,1), SUBSTR(p_Flags,4,1), SUBSTR(p_Flags,5,1),
        SUBSTR(p_Flags,6,1), SUBSTR(p_Flags,7,1), SUBSTR(p_Flags,8,1), SUBSTR(p_Flags,9,1), SUBSTR(p_Flags,10,1),
        SUBSTR(p_Flags,11,1), SUBSTR(p_Flags,12,1), SUBSTR(p_Flags,13,1), SUBSTR(p_Flags,14,1), SUBSTR(p_Flags,15,1),
        SUBSTR(p_Flags,16,1), SUBSTR(p_Flags,17,1), SUBSTR(p_Flags,18,1), p_CollateralType, p_CollateralFixedMargin,
        p_CollateralFlatPct, p_CollateralRecoveryPct, p_ParentUsers, p_EUser, NOW());
    DELETE FROM UserAccountProfile WHERE ProfileName = p_ProfileName;
    DELETE FROM UserVenueMembershipProfile WHERE ProfileName = p_ProfileName;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERACCOUNTPROFILE(IN p_UserCode VARCHAR(30), IN p_Venue VARCHAR(20),
    IN p_AccountID VARCHAR(30), IN p_CTCLUserID VARCHAR(30), IN p_CustodianID VARCHAR(30), IN p_ProfileName VARCHAR(50))
BEGIN
    REPLACE INTO UserAccountProfile (ProfileName, UserCode, VenueCode, AccountId, CTCLUserId, CustodianId)
        VALUES (p_ProfileName, p_UserCode, p_Venue, p_AccountID, p_CTCLUserID, p_CustodianID);
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPIORUUSERVENUEMEMBERSHIPPROFILE(IN p_UserCode VARCHAR(30), IN p_Venue VARCHAR(20),
    IN p_Permission VARCHAR(5), IN p_MinOrdVal DECIMAL(20,2), IN p_MaxOrdVal DECIMAL(20,2), IN p_MaxOrdQty BIGINT,
    IN p_ClientType VARCHAR(30), IN p_ProClient VARCHAR(5), IN p_Flags VARCHAR(10), IN p_ProfileName VARCHAR(50))
BEGIN
    REPLACE INTO UserVenueMembershipProfile (ProfileName, UserCode, VenueCode, Permission, MinimumOrderValue,
        MaximumOrderValue, MaximumOrderQty, ClientType, ProClient, MobileClient, ITClient, FlipThick, FutBuy, FutSell,
        OptBuy, OptSell, SquareOff)
    VALUES (p_ProfileName, p_UserCode, p_Venue, p_Permission, p_MinOrdVal, p_MaxOrdVal, p_MaxOrdQty, p_ClientType,
        p_ProClient, SUBSTR(p_Flags,1,1), SUBSTR(p_Flags,2,1), SUBSTR(p_Flags,3,1), SUBSTR(p_Flags,4,1),
        SUBSTR(p_Flags,5,1), SUBSTR(p_Flags,6,1), SUBSTR(p_Flags,7,1), SUBSTR(p_Flags,8,1));
END //

-- A profile in the shape of SpgetUserDetails' first two tables.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETPROFILEDETAILS(IN p_profileName VARCHAR(50))
BEGIN
    SELECT u.UserCode, u.UserName, u.Address1, u.Address2, u.City, u.State, u.PinCode, u.PhoneNo, u.EmailId AS Emailid,
           u.NIN, u.RoleId AS ROLEID, u.InvalidLogAttempt, u.UserLimit AS `Limit`, u.Location, u.ParentUsers AS Parentusers,
           u.DOB, u.MobileNo AS MOBILENO, u.PanNo AS PANNO, u.ApplicationCatagory, u.Status, u.PasswordExpiryDate AS PassWordExpiryDate,
           u.ClientType, u.MobileClient, u.ITClient AS ITCLIENT, u.MarginTradeAllowed, u.TradingAllowed, u.StrictlyChkParentUser,
           u.BpValidationReq, u.BrkgCalculationReq, u.MarginFundingAllowed, u.LimitValidationReq, u.OrderAllowed,
           u.SecWiseMarginCheckReq, u.FlipThick AS FLIPTHICK, u.ExcludedRMSUser AS EXCLUDEDRMSUSER, u.HighRisk AS HIGHRISK,
           u.CollateralType AS COLLATERALTYPE, u.CollateralFixedMargin AS COLLATERALFIXEDMARGIN,
           u.CollateralFlatPct AS COLLATERALFLATPCT, u.CollateralRecoveryPct AS COLLATERALRECOVERYPCT,
           u.UnsettledFlag AS UNSETTLEDFLAG, u.IsTerminated AS `TERMINATED`, u.ExcludeRMSMessagePopup AS EXCLUDERMSMESSAGEPOPUP,
           u.TFAToken AS TFATOKEN, 0 AS MinimumOrderValue, 0 AS MaximumOrderValue
    FROM UsersProfile u WHERE u.ProfileName = p_profileName;
    SELECT m.VenueCode AS VENUECODE, m.MinimumOrderValue, m.MaximumOrderValue, m.MaximumOrderQty AS MAXIMUMORDERQTY,
           a.AccountId AS AccountID, a.CTCLUserId AS CTCLUSERID, a.CustodianId, m.Permission AS PERMISSION,
           m.ClientType AS CLIENTTYPE, m.ProClient AS PROCLIENT, m.MobileClient AS MOBILECLIENT, m.ITClient AS ITCLIENT,
           m.FlipThick AS FLIPTHICK, m.FutBuy AS FUTBUY, m.FutSell AS FUTSELL, m.OptBuy AS OPTBUY, m.OptSell AS OPTSELL,
           m.SquareOff AS SQUAREOFF
    FROM UserVenueMembershipProfile m
    LEFT JOIN UserAccountProfile a ON a.ProfileName = m.ProfileName AND a.VenueCode = m.VenueCode
    WHERE m.ProfileName = p_profileName ORDER BY m.VenueCode;
END //

-- The users above a location (column 0), its dealers (column 1) and its zonal manager, "|"-lists.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_GETPARENTDEALERS(IN p_location VARCHAR(50))
BEGIN
    SELECT IFNULL(GROUP_CONCAT(CASE WHEN u.RoleId < 50 THEN u.UserCode END ORDER BY u.RoleId SEPARATOR '|'), '') AS ParentUsers,
           IFNULL(GROUP_CONCAT(CASE WHEN u.RoleId = 50 THEN u.UserCode END ORDER BY u.UserCode SEPARATOR '|'), '') AS ParentDealers,
           IFNULL(MAX(CASE WHEN u.RoleId = 20 THEN u.UserCode END), '') AS zonalmanager
    FROM Users u WHERE u.Location = p_location AND u.RoleId >= 20;
END //

-- The users that can be another parent of a user (the drop-down of other parent users).
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_GetUsers()
BEGIN
    SELECT u.UserCode FROM Users u WHERE u.RoleId BETWEEN 20 AND 50 AND u.Status = 1 ORDER BY u.UserCode;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETBANKDETAILS(IN P_SEARCHTYPE VARCHAR(20))
BEGIN
    SELECT b.BankCode AS BANKCODE, b.BankName AS BANKNAME FROM BankMaster b ORDER BY b.BankCode;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpInsertImage(IN p_Image LONGBLOB, IN p_Type VARCHAR(20),
    IN p_UserCode VARCHAR(30), IN p_CompanyId BIGINT, IN p_LangId BIGINT)
BEGIN
    REPLACE INTO UserImages VALUES (p_Type, p_UserCode, p_CompanyId, p_Image);
END //

-- For the front end's live update of a new user: which of its parent users ("|"-list) are active,
-- with the user's client type, custodian and client sub type.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETACTIVEPARENTUSERS(IN p_PARENTUSER VARCHAR(1000), IN P_Usercode VARCHAR(30))
BEGIN
    SELECT IFNULL((SELECT GROUP_CONCAT(p.UserCode ORDER BY p.RoleId SEPARATOR '|') FROM Users p
                   WHERE p.Status = 1 AND FIND_IN_SET(p.UserCode, REPLACE(p_PARENTUSER, '|', ',')) > 0), '') AS ACTIVEUSERS,
           u.ClientType AS CLIENTTYPE, u.ClientSubType AS CLIENTSUBTYPE,
           (SELECT MAX(a.CustodianId) FROM UserAccount a WHERE a.UserCode = u.UserCode) AS CUSTODIANID
    FROM Users u WHERE u.UserCode = P_Usercode;
END //

DELIMITER ;

-- 010's rights (UserRights, db/10) of each role, the role being the user's form-handler group
-- (db/11 SPGETLOGINUSER): on the Window menu's 010 screens and User Settings for every role, on
-- Security for the roles below 20 (EventHandler.HideMenues hides it from 20 up). As
-- EventHandler.GetAccessRights: below 16 all rights, 20/30/40/50 view only, others none.
INSERT IGNORE INTO UserRights (GroupId, ProjectId, CompanyId, AccessName, MenuName, ModuleId, AddRight, ModifyRight, DeleteRight, PreviewRight, PrintRight)
    SELECT r.Role, p.ProjectId, 1, s.AccessName, s.MenuName, s.ModuleId, IF(r.Role < 16, 'Y', 'N'), IF(r.Role < 16, 'Y', 'N'),
           IF(r.Role < 16, 'Y', 'N'), IF(r.Role < 16 OR r.Role IN (20, 30, 40, 50), 'Y', 'N'), IF(r.Role < 16 OR r.Role IN (20, 30, 40, 50), 'Y', 'N')
      FROM Projects p, UserRoles r,
        (SELECT 'mnuAudit' AS AccessName, 'Audit Trail' AS MenuName, 1101 AS ModuleId, 99 AS BelowRole
         UNION ALL SELECT 'frmAuditTrailSettings', 'Audit Trail Settings', 1102, 99
         UNION ALL SELECT 'Audit Trail Settings', 'Audit Trail Settings', 1102, 99
         UNION ALL SELECT 'mnuUserSettings', 'Customize Form', 1103, 99
         UNION ALL SELECT 'UnlockModule', 'Unlock Module', 1104, 99
         UNION ALL SELECT 'User Settings', 'User Settings', 1105, 99
         UNION ALL SELECT 'Security', 'Security', 1106, 20) s
     WHERE p.Project = 'Surveillance' AND r.Role < s.BelowRole;
