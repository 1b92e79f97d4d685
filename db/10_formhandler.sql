-- Tables and stored procedures of the form framework (010_FormHandler): user rights, module
-- locks, form log, audit trail, user colours, menu hiding, sub search. Parameter names are the
-- ones the callers pass; columns are always qualified with a table alias, because inside a
-- procedure an unqualified name that is also a parameter means the parameter. The program calls
-- them at its default IDB.Schema "FLIP_SURVEILLANCE", so 009 calls FLIP_SURVEILLANCE_<SPName>.

CREATE TABLE IF NOT EXISTS Projects (
    ProjectId   BIGINT AUTO_INCREMENT PRIMARY KEY,
    Project     VARCHAR(100) NOT NULL UNIQUE
) ENGINE=InnoDB;

-- One row per module (screen) of a project; ModuleName is what the unlock screen lists.
CREATE TABLE IF NOT EXISTS Modules (
    ModuleId    BIGINT PRIMARY KEY,
    ModuleName  VARCHAR(100) NOT NULL,
    ProjectId   BIGINT NOT NULL
) ENGINE=InnoDB;

-- Rights of a user group on a screen, found by its AccessName (or its title, MenuName).
-- ShowMenu 'N' hides the main-menu field "_" & AccessName (spGetMenuShowOrHide).
CREATE TABLE IF NOT EXISTS UserRights (
    GroupId      BIGINT NOT NULL,
    ProjectId    BIGINT NOT NULL,
    CompanyId    BIGINT NOT NULL,
    AccessName   VARCHAR(100) NOT NULL,
    MenuName     VARCHAR(100),
    ModuleId     BIGINT NOT NULL,
    AddRight     CHAR(1) NOT NULL DEFAULT 'N',
    ModifyRight  CHAR(1) NOT NULL DEFAULT 'N',
    DeleteRight  CHAR(1) NOT NULL DEFAULT 'N',
    PreviewRight CHAR(1) NOT NULL DEFAULT 'N',
    PrintRight   CHAR(1) NOT NULL DEFAULT 'N',
    ShowMenu     CHAR(1) NOT NULL DEFAULT 'Y',
    PRIMARY KEY (GroupId, ProjectId, CompanyId, AccessName)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS ModuleLock (
    ModuleId    BIGINT NOT NULL,
    CompanyId   BIGINT NOT NULL,
    UserCode    VARCHAR(50) NOT NULL,
    FormHandle  BIGINT NOT NULL,
    LockTime    DATETIME NOT NULL,
    PRIMARY KEY (ModuleId, CompanyId)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS FormLog (
    FormLogId   BIGINT AUTO_INCREMENT PRIMARY KEY,
    CompanyId   BIGINT NOT NULL,
    FormId      BIGINT NOT NULL,
    ModuleId    BIGINT NOT NULL,
    CloseTime   DATETIME NOT NULL
) ENGINE=InnoDB;

-- Audit trail: one AuditLog row per save/delete (LogID from spGenerateKey, key name LogID),
-- its key values, the value of each input and each grid cell.
CREATE TABLE IF NOT EXISTS AuditLog (
    LogID        BIGINT NOT NULL,
    CompanyId    BIGINT NOT NULL,
    Project      VARCHAR(100),
    FormName     VARCHAR(200),
    Operation    VARCHAR(20),
    UserName     VARCHAR(50),
    Hint         VARCHAR(200),
    ExeName      VARCHAR(200),
    FormFullName VARCHAR(200),
    FormTag      VARCHAR(200),
    TranDate     DATETIME NOT NULL,
    PRIMARY KEY (LogID, CompanyId)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS AuditKeyInfo (
    LogID       BIGINT NOT NULL,
    CompanyId   BIGINT NOT NULL,
    KeyName     VARCHAR(100),
    KeyValue    VARCHAR(200)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS AuditLogDetails (
    LogID       BIGINT NOT NULL,
    CompanyId   BIGINT NOT NULL,
    LogField    VARCHAR(100),
    LogData     TEXT,
    ControlType VARCHAR(50),
    ControlName VARCHAR(100)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS AuditGridDetails (
    LogID         BIGINT NOT NULL,
    CompanyId     BIGINT NOT NULL,
    GridName      VARCHAR(100),
    ColumnName    VARCHAR(100),
    ColumnData    TEXT,
    Visible       INT,
    GridRow       INT,
    GridCol       INT,
    DataType      VARCHAR(100),
    ColumnCaption VARCHAR(200)
) ENGINE=InnoDB;

-- Where the audit trail is written; no row means the main connection.
CREATE TABLE IF NOT EXISTS AuditTrailSettings (
    CompanyId     BIGINT PRIMARY KEY,
    serverCon     VARCHAR(100),
    databaseCon   VARCHAR(100),
    userid        VARCHAR(50),
    password      VARCHAR(50),
    DBDriver      VARCHAR(20),
    Port          VARCHAR(10),
    WebServiceURL VARCHAR(300)
) ENGINE=InnoDB;

-- Colours (signed ARGB as text) and text box border of a user's screens.
CREATE TABLE IF NOT EXISTS UserFormSettings (
    CompanyId        BIGINT NOT NULL,
    UserCode         VARCHAR(50) NOT NULL,
    ModuleId         BIGINT NOT NULL DEFAULT 0,
    formcolour       VARCHAR(20),
    formbackcolour   VARCHAR(20),
    buttoncolour     VARCHAR(20),
    buttonbackcolour VARCHAR(20),
    inputcolour      VARCHAR(20),
    inputbackcolour  VARCHAR(20),
    gridcolour1      VARCHAR(20),
    gridbackcolour1  VARCHAR(20),
    gridcolour2      VARCHAR(20),
    gridbackcolour2  VARCHAR(20),
    appearance       INT,
    PRIMARY KEY (CompanyId, UserCode, ModuleId)
) ENGINE=InnoDB;

DELIMITER //

-- ---------------------------------------------------------------- rights and menus
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetProjectFromName(IN Project VARCHAR(100))
    SELECT p.ProjectId FROM Projects p WHERE p.Project = Project //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spUserRights(IN GroupId BIGINT, IN Moduleid BIGINT, IN Projectid BIGINT,
    IN CompanyId BIGINT, IN FormName VARCHAR(200), IN AccessName VARCHAR(100),
    IN ProjectCode VARCHAR(100), IN UserCode VARCHAR(50))
    SELECT r.AddRight, r.ModifyRight, r.DeleteRight, r.PreviewRight, r.PrintRight, r.ModuleId, r.MenuName
    FROM UserRights r
    WHERE r.GroupId = GroupId AND r.CompanyId = CompanyId
      AND r.ProjectId = (SELECT p.ProjectId FROM Projects p WHERE p.Project = ProjectCode)
      AND (r.AccessName = AccessName OR r.MenuName = FormName)
    LIMIT 1 //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetMenuShowOrHide(IN ProjectName VARCHAR(100), IN UserGroupId BIGINT)
    SELECT r.AccessName FROM UserRights r JOIN Projects p ON p.ProjectId = r.ProjectId
    WHERE p.Project = ProjectName AND r.GroupId = UserGroupId AND r.ShowMenu = 'N' //

-- Runs "SELECT field FROM table WHERE where" as the caller builds it (Handler.SubSearch); the
-- field comes quoted and is used as a column name.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSubSearch(IN CompanyId BIGINT, IN FieldName VARCHAR(200),
    IN TableName VARCHAR(200), IN `where` TEXT)
BEGIN
    SET @sSubSearch = CONCAT('SELECT ', REPLACE(FieldName, '''', ''), ' FROM ', TableName,
        IF(IFNULL(`where`, '') = '', '', CONCAT(' WHERE ', `where`)));
    PREPARE stSubSearch FROM @sSubSearch;
    EXECUTE stSubSearch;
    DEALLOCATE PREPARE stSubSearch;
END //

-- ---------------------------------------------------------------- module locks
-- Returns Handler.LockResult: 0 locked now, 1 already locked by this user, 2 by another user.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spLockModule(IN moduleid BIGINT, IN usercode VARCHAR(50),
    IN companyid BIGINT, IN FormHandle BIGINT)
BEGIN
    DECLARE sHolder VARCHAR(50) DEFAULT NULL;
    SELECT l.UserCode INTO sHolder FROM ModuleLock l WHERE l.ModuleId = moduleid AND l.CompanyId = companyid;
    IF sHolder IS NULL THEN
        INSERT INTO ModuleLock (ModuleId, CompanyId, UserCode, FormHandle, LockTime)
            VALUES (moduleid, companyid, usercode, FormHandle, NOW());
        SELECT 0 AS LockResult;
    ELSEIF sHolder = usercode THEN
        SELECT 1 AS LockResult;
    ELSE
        SELECT 2 AS LockResult;
    END IF;
END //

-- Returns Handler.UnLockResult: 1 unlocked, 0 no lock of this user and form.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spUnLockModule(IN moduleid BIGINT, IN usercode VARCHAR(50),
    IN companyid BIGINT, IN FormHandle BIGINT)
BEGIN
    DELETE l FROM ModuleLock l WHERE l.ModuleId = moduleid AND l.CompanyId = companyid
        AND l.UserCode = usercode AND l.FormHandle = FormHandle;
    SELECT IF(ROW_COUNT() > 0, 1, 0) AS UnLockResult;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetLockedModule(IN CompanyId BIGINT)
    SELECT IFNULL(m.ModuleName, CONCAT('Module ', l.ModuleId)) AS ModuleName, l.ModuleId, l.UserCode,
           p.Project
    FROM ModuleLock l LEFT JOIN Modules m ON m.ModuleId = l.ModuleId
         LEFT JOIN Projects p ON p.ProjectId = m.ProjectId
    WHERE l.CompanyId = CompanyId ORDER BY l.LockTime //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spUnlockModuleByAdmin(IN moduleid BIGINT, IN companyid BIGINT, IN UserCode VARCHAR(50))
    DELETE l FROM ModuleLock l WHERE l.ModuleId = moduleid AND l.CompanyId = companyid //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spCloseFormLog(IN CompanyID BIGINT, IN FormId BIGINT, IN ModuleId BIGINT)
    INSERT INTO FormLog (CompanyId, FormId, ModuleId, CloseTime) VALUES (CompanyID, FormId, ModuleId, NOW()) //

-- ---------------------------------------------------------------- audit trail: writing
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpInsertLog(IN LogID BIGINT, IN Project VARCHAR(100), IN FormName VARCHAR(200),
    IN Operation VARCHAR(20), IN UserName VARCHAR(50), IN Hint VARCHAR(200), IN Exe VARCHAR(200),
    IN FormFullName VARCHAR(200), IN FormTag VARCHAR(200), IN CompanyId BIGINT)
    INSERT INTO AuditLog (LogID, CompanyId, Project, FormName, Operation, UserName, Hint, ExeName, FormFullName, FormTag, TranDate)
        VALUES (LogID, CompanyId, Project, FormName, Operation, UserName, Hint, Exe, FormFullName, FormTag, NOW()) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPInsertKeyInfo(IN LogID BIGINT, IN KeyName VARCHAR(100), IN KeyValue VARCHAR(200), IN CompanyId BIGINT)
    INSERT INTO AuditKeyInfo (LogID, CompanyId, KeyName, KeyValue) VALUES (LogID, CompanyId, KeyName, KeyValue) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spInsertLogDetails(IN LogID BIGINT, IN LogData TEXT, IN LogField VARCHAR(100),
    IN ControlType VARCHAR(50), IN ControlName VARCHAR(100), IN CompanyId BIGINT)
    INSERT INTO AuditLogDetails (LogID, CompanyId, LogField, LogData, ControlType, ControlName)
        VALUES (LogID, CompanyId, LogField, LogData, ControlType, ControlName) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpInsertGridDetails(IN LogID BIGINT, IN GridName VARCHAR(100), IN ColumnName VARCHAR(100),
    IN ColumnData TEXT, IN Visible INT, IN GridRow INT, IN GridCol INT, IN DataType VARCHAR(100),
    IN ColumnCaption VARCHAR(200), IN CompanyId BIGINT)
    INSERT INTO AuditGridDetails (LogID, CompanyId, GridName, ColumnName, ColumnData, Visible, GridRow, GridCol, DataType, ColumnCaption)
        VALUES (LogID, CompanyId, GridName, ColumnName, ColumnData, Visible, GridRow, GridCol, DataType, ColumnCaption) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetAuditTrailSettings(IN CompanyId BIGINT)
    SELECT s.serverCon, s.databaseCon, s.userid, s.password, s.DBDriver, s.Port, s.WebServiceURL
    FROM AuditTrailSettings s WHERE s.CompanyId = CompanyId //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spDeleteAuditTrailVal(IN CompanyId BIGINT)
    DELETE s FROM AuditTrailSettings s WHERE s.CompanyId = CompanyId //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spInsertAuditTrlSettings(IN CompanyId BIGINT, IN server VARCHAR(100),
    IN `database` VARCHAR(100), IN userid VARCHAR(50), IN password VARCHAR(50), IN DBDriver VARCHAR(20),
    IN Port VARCHAR(10), IN WebServiceURL VARCHAR(300))
    INSERT INTO AuditTrailSettings (CompanyId, serverCon, databaseCon, userid, password, DBDriver, Port, WebServiceURL)
        VALUES (CompanyId, server, `database`, userid, password, DBDriver, Port, WebServiceURL) //

-- ---------------------------------------------------------------- audit trail: browsing (frmAudit)
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectProject(IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT DISTINCT a.Project FROM AuditLog a
    WHERE a.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) ORDER BY a.Project //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetFormsFromProject(IN Project VARCHAR(100), IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT DISTINCT a.FormName FROM AuditLog a
    WHERE a.Project = Project AND a.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) ORDER BY a.FormName //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectAuditForms(IN Project VARCHAR(100), IN FormName VARCHAR(200),
    IN TranFromDate DATE, IN TranToDate DATE, IN `User` VARCHAR(50), IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT a.LogID, a.UserName, DATE_FORMAT(a.TranDate, '%d/%m/%Y %H:%i:%s') AS TranDate, a.Operation
    FROM AuditLog a
    WHERE a.Project = Project AND a.FormName = FormName AND a.TranDate >= TranFromDate AND a.TranDate < TranToDate
      AND (IFNULL(`User`, '') = '' OR a.UserName = `User`)
      AND a.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId)
    ORDER BY a.TranDate DESC, a.LogID DESC //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectNarration(IN LogID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT k.KeyName, k.KeyValue FROM AuditKeyInfo k
    WHERE k.LogID = LogID AND k.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectSpecificForms(IN LogID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT a.ExeName, a.FormFullName FROM AuditLog a
    WHERE a.LogID = LogID AND a.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGetFormTag(IN logID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT a.FormTag FROM AuditLog a
    WHERE a.LogID = logID AND a.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectFormslogDetls(IN CompanyId BIGINT, IN LoginCompanyId BIGINT, IN logID BIGINT)
    SELECT d.LogField, d.LogData, d.ControlType, d.ControlName FROM AuditLogDetails d
    WHERE d.LogID = logID AND d.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spSelectGridName(IN logID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
    SELECT DISTINCT g.GridName FROM AuditGridDetails g
    WHERE g.LogID = logID AND g.CompanyId = IF(LoginCompanyId > 0, LoginCompanyId, CompanyId) //

-- Three tables for frmAudit.SetGrid: (0) highest row, highest column and fixed columns,
-- (1) the columns, (2) the cells.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetGridSetting(IN logID BIGINT, IN GridName VARCHAR(100), IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
BEGIN
    DECLARE iCompany BIGINT DEFAULT IF(LoginCompanyId > 0, LoginCompanyId, CompanyId);
    SELECT IFNULL(MAX(g.GridRow), 0) AS GridRows, IFNULL(MAX(g.GridCol), 0) AS GridCols,
           IFNULL(MIN(g.GridCol), 0) AS FixedCols
    FROM AuditGridDetails g WHERE g.LogID = logID AND g.GridName = GridName AND g.CompanyId = iCompany;
    SELECT DISTINCT g.ColumnName, g.ColumnCaption, g.GridCol, g.DataType, g.Visible
    FROM AuditGridDetails g WHERE g.LogID = logID AND g.GridName = GridName AND g.CompanyId = iCompany
    ORDER BY g.GridCol;
    SELECT g.GridRow, g.GridCol, g.ColumnData
    FROM AuditGridDetails g WHERE g.LogID = logID AND g.GridName = GridName AND g.CompanyId = iCompany
    ORDER BY g.GridRow, g.GridCol;
END //

-- Fields of two logs of one form: (0) changed (LogData of the first, Data of the second),
-- (1) in one log only, (2) unchanged, (3) grids of either log.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetLocalControlDifference(IN LogId1 BIGINT, IN LogId2 BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
BEGIN
    DECLARE iCompany BIGINT DEFAULT IF(LoginCompanyId > 0, LoginCompanyId, CompanyId);
    SELECT a.LogField, a.LogData, b.LogData AS Data FROM AuditLogDetails a
      JOIN AuditLogDetails b ON b.LogID = LogId2 AND b.CompanyId = iCompany AND b.ControlName = a.ControlName
    WHERE a.LogID = LogId1 AND a.CompanyId = iCompany AND NOT (a.LogData <=> b.LogData);
    SELECT a.LogField, a.LogData, '' AS Data FROM AuditLogDetails a
    WHERE a.LogID = LogId1 AND a.CompanyId = iCompany AND NOT EXISTS
      (SELECT 1 FROM AuditLogDetails b WHERE b.LogID = LogId2 AND b.CompanyId = iCompany AND b.ControlName = a.ControlName)
    UNION ALL
    SELECT b.LogField, '' AS LogData, b.LogData AS Data FROM AuditLogDetails b
    WHERE b.LogID = LogId2 AND b.CompanyId = iCompany AND NOT EXISTS
      (SELECT 1 FROM AuditLogDetails a WHERE a.LogID = LogId1 AND a.CompanyId = iCompany AND a.ControlName = b.ControlName);
    SELECT a.LogField, a.LogData, b.LogData AS Data FROM AuditLogDetails a
      JOIN AuditLogDetails b ON b.LogID = LogId2 AND b.CompanyId = iCompany AND b.ControlName = a.ControlName
    WHERE a.LogID = LogId1 AND a.CompanyId = iCompany AND a.LogData <=> b.LogData;
    SELECT DISTINCT g.GridName FROM AuditGridDetails g WHERE g.LogID IN (LogId1, LogId2) AND g.CompanyId = iCompany;
END //

-- (0) the grids of either log, (1) their cells.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SpGetAllGridsForCompare(IN logID1 BIGINT, IN logID2 BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
BEGIN
    DECLARE iCompany BIGINT DEFAULT IF(LoginCompanyId > 0, LoginCompanyId, CompanyId);
    SELECT DISTINCT g.GridName FROM AuditGridDetails g WHERE g.LogID IN (logID1, logID2) AND g.CompanyId = iCompany;
    SELECT g.LogID, g.GridName, g.ColumnName, g.ColumnCaption, g.ColumnData, g.GridRow, g.GridCol, g.DataType, g.Visible
    FROM AuditGridDetails g WHERE g.LogID IN (logID1, logID2) AND g.CompanyId = iCompany ORDER BY g.LogID, g.GridRow, g.GridCol;
END //

-- (0) log header, (1) fields, (2) grid names, (3) grid cells of one log, to fill the form again.
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_GetGridsForFilling(IN logID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
BEGIN
    DECLARE iCompany BIGINT DEFAULT IF(LoginCompanyId > 0, LoginCompanyId, CompanyId);
    SELECT a.* FROM AuditLog a WHERE a.LogID = logID AND a.CompanyId = iCompany;
    SELECT d.LogField, d.LogData, d.ControlType, d.ControlName FROM AuditLogDetails d WHERE d.LogID = logID AND d.CompanyId = iCompany;
    SELECT DISTINCT g.GridName FROM AuditGridDetails g WHERE g.LogID = logID AND g.CompanyId = iCompany;
    SELECT g.GridName, g.ColumnName, g.ColumnData, g.GridRow, g.GridCol FROM AuditGridDetails g
    WHERE g.LogID = logID AND g.CompanyId = iCompany ORDER BY g.GridName, g.GridRow, g.GridCol;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spDeleteLogDetails(IN LogID BIGINT, IN CompanyId BIGINT, IN LoginCompanyId BIGINT)
BEGIN
    DECLARE iCompany BIGINT DEFAULT IF(LoginCompanyId > 0, LoginCompanyId, CompanyId);
    DELETE d FROM AuditLogDetails d WHERE d.LogID = LogID AND d.CompanyId = iCompany;
    DELETE g FROM AuditGridDetails g WHERE g.LogID = LogID AND g.CompanyId = iCompany;
    DELETE k FROM AuditKeyInfo k WHERE k.LogID = LogID AND k.CompanyId = iCompany;
    DELETE a FROM AuditLog a WHERE a.LogID = LogID AND a.CompanyId = iCompany;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spAuditSearch(IN SearchType VARCHAR(20))
    SELECT DISTINCT a.UserName FROM AuditLog a ORDER BY a.UserName //

-- ---------------------------------------------------------------- user colours
CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetUserFormSettings(IN CompanyId BIGINT, IN UserCode VARCHAR(50))
    SELECT s.formcolour, s.formbackcolour, s.buttoncolour, s.buttonbackcolour, s.inputcolour, s.inputbackcolour,
           s.gridcolour1, s.gridbackcolour1, s.gridcolour2, s.gridbackcolour2, s.appearance
    FROM UserFormSettings s WHERE s.CompanyId = CompanyId AND s.UserCode = UserCode AND s.ModuleId = 0 //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spupdateusersettings(IN companyid BIGINT, IN usercode VARCHAR(50), IN moduleid BIGINT,
    IN formcolour VARCHAR(20), IN formbackcolour VARCHAR(20), IN buttoncolour VARCHAR(20), IN buttonbackcolour VARCHAR(20),
    IN inputcolour VARCHAR(20), IN inputbackcolour VARCHAR(20), IN gridcolour1 VARCHAR(20), IN gridbackcolour1 VARCHAR(20),
    IN Appearance INT, IN gridcolour2 VARCHAR(20), IN gridbackcolour2 VARCHAR(20))
    REPLACE INTO UserFormSettings (CompanyId, UserCode, ModuleId, formcolour, formbackcolour, buttoncolour, buttonbackcolour,
        inputcolour, inputbackcolour, gridcolour1, gridbackcolour1, gridcolour2, gridbackcolour2, appearance)
    VALUES (companyid, usercode, moduleid, formcolour, formbackcolour, buttoncolour, buttonbackcolour,
        inputcolour, inputbackcolour, gridcolour1, gridbackcolour1, gridcolour2, gridbackcolour2, Appearance) //

DELIMITER ;
