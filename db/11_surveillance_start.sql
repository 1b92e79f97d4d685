-- What the Surveillance program reads when it starts (028 MainWindow.StartSession): the logged-in
-- user's row (role, super-user flag, company, form-handler group), the company, the initial
-- settings, the menus disabled for a role, the products and the venues. Seed rows let a new
-- install log in with the users of stubs/oms-server/users.txt (admin/admin first).

CREATE TABLE IF NOT EXISTS COMPANY (
    COMPANYID   BIGINT PRIMARY KEY,
    COMPANYNAME VARCHAR(100) NOT NULL
) ENGINE=InnoDB;

-- 10 administrator (all rights), 20/30/40/50 view only; EventHandler.HideMenues hides by role.
CREATE TABLE IF NOT EXISTS ROLES (
    ROLEID   INT PRIMARY KEY,
    ROLENAME VARCHAR(50) NOT NULL
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS USERS (
    USERCODE    VARCHAR(50) PRIMARY KEY,
    USERNAME    VARCHAR(100),
    PASSWORD    VARCHAR(100),
    ROLEID      INT NOT NULL,
    SUPERUSER   CHAR(1) NOT NULL DEFAULT 'N',
    COMPANYID   BIGINT NOT NULL DEFAULT 1,
    GROUPID     BIGINT NOT NULL DEFAULT 1,
    LOCATION    VARCHAR(100), ADDRESS VARCHAR(200), CITY VARCHAR(50), STATE VARCHAR(50),
    PINCODE     VARCHAR(20), PHONENO VARCHAR(30), MOBILENO VARCHAR(30), EMAIL VARCHAR(100),
    CLIENTTYPE  VARCHAR(30),
    ACTIVE      CHAR(1) NOT NULL DEFAULT 'Y',
    PARENTUSERS VARCHAR(500),
    EUSER       VARCHAR(50)
) ENGINE=InnoDB;

-- gCommModule.Initialsettings (COUNTRY, ...), key to value.
CREATE TABLE IF NOT EXISTS INITIALSETTINGS (
    SETTINGKEY   VARCHAR(50) PRIMARY KEY,
    SETTINGVALUE VARCHAR(200)
) ENGINE=InnoDB;

-- gCommModule.DiableMenu: menu tags a role may not use.
CREATE TABLE IF NOT EXISTS DISABLEDMENUS (
    ROLEID   INT NOT NULL,
    MENUNAME VARCHAR(100) NOT NULL,
    PRIMARY KEY (ROLEID, MENUNAME)
) ENGINE=InnoDB;

CREATE TABLE IF NOT EXISTS PRODUCTS (
    PRODUCTID   INT PRIMARY KEY,
    PRODUCTNAME VARCHAR(50) NOT NULL
) ENGINE=InnoDB;

-- Venues: gsVenue (name to code), gsVenueSegment, gsmarginType, and the trading session's
-- exchanges (prefix and type as 027's ExchangeHelper takes them; SYMBOLVERSION is the
-- symbol-list version "major|minor|download|precision" of the prefix).
CREATE TABLE IF NOT EXISTS VENUE (
    VENUECODE     INT PRIMARY KEY,
    VENUENAME     VARCHAR(50) NOT NULL,
    SEGMENT       INT NOT NULL DEFAULT 1,
    MARGINTYPE    INT NOT NULL DEFAULT 1,
    EXGPREFIX     VARCHAR(10),
    EXGTYPE       VARCHAR(10),
    SYMBOLVERSION VARCHAR(50),
    ACTIVE        CHAR(1) NOT NULL DEFAULT 'Y'
) ENGINE=InnoDB;

INSERT IGNORE INTO COMPANY (COMPANYID, COMPANYNAME) VALUES (1, 'Surveillance');
INSERT IGNORE INTO ROLES (ROLEID, ROLENAME) VALUES (10, 'ADMIN'), (20, 'SUPERVISOR'), (30, 'DEALER'), (40, 'TRADER'), (50, 'VIEWER');
INSERT IGNORE INTO USERS (USERCODE, USERNAME, ROLEID, SUPERUSER, COMPANYID, GROUPID, ACTIVE, EUSER) VALUES
    ('admin', 'Administrator', 10, 'N', 1, 1, 'Y', 'admin'),
    ('dealer1', 'Dealer One', 30, 'N', 1, 1, 'Y', 'admin'),
    ('trader1', 'Trader One', 40, 'N', 1, 1, 'Y', 'admin');
INSERT IGNORE INTO INITIALSETTINGS (SETTINGKEY, SETTINGVALUE) VALUES ('COUNTRY', 'IN');
INSERT IGNORE INTO DISABLEDMENUS (ROLEID, MENUNAME) VALUES (40, 'Gate Keeper');
INSERT IGNORE INTO PRODUCTS (PRODUCTID, PRODUCTNAME) VALUES (1, 'CNC'), (2, 'MIS'), (3, 'NRML');
INSERT IGNORE INTO VENUE (VENUECODE, VENUENAME, SEGMENT, MARGINTYPE, EXGPREFIX, EXGTYPE, SYMBOLVERSION, ACTIVE) VALUES
    (1, 'NSE', 1, 1, '0', 'CM', '1|0|1|2', 'Y');
-- 010's project row for the main window's sProjectName.
INSERT IGNORE INTO Projects (Project) VALUES ('Surveillance');

DELIMITER //

CREATE OR REPLACE PROCEDURE SPGETLOGINUSER(IN p_UserCode VARCHAR(50))
BEGIN
    SELECT u.USERCODE, u.USERNAME, u.ROLEID, u.SUPERUSER, u.COMPANYID, u.GROUPID, c.COMPANYNAME
      FROM USERS u LEFT JOIN COMPANY c ON c.COMPANYID = u.COMPANYID
     WHERE u.USERCODE = p_UserCode AND u.ACTIVE = 'Y';
END //

CREATE OR REPLACE PROCEDURE SPGETINITIALSETTINGS()
BEGIN
    SELECT s.SETTINGKEY, s.SETTINGVALUE FROM INITIALSETTINGS s;
END //

CREATE OR REPLACE PROCEDURE SPGETDISABLEDMENUS(IN p_RoleId INT)
BEGIN
    SELECT d.MENUNAME FROM DISABLEDMENUS d WHERE d.ROLEID = p_RoleId;
END //

CREATE OR REPLACE PROCEDURE SPGETPRODUCTS()
BEGIN
    SELECT p.PRODUCTID, p.PRODUCTNAME FROM PRODUCTS p ORDER BY p.PRODUCTID;
END //

CREATE OR REPLACE PROCEDURE SPGETVENUES()
BEGIN
    SELECT v.VENUECODE, v.VENUENAME, v.SEGMENT, v.MARGINTYPE, v.EXGPREFIX, v.EXGTYPE, v.SYMBOLVERSION
      FROM VENUE v WHERE v.ACTIVE = 'Y' ORDER BY v.VENUECODE;
END //

DELIMITER ;

-- 010's rights of group 1 (the seed users) on the form-framework screens the Window menu opens.
INSERT IGNORE INTO Modules (ModuleId, ModuleName, ProjectId)
    SELECT m.Id, m.Name, p.ProjectId FROM Projects p,
        (SELECT 1101 AS Id, 'Audit Trail' AS Name UNION ALL SELECT 1102, 'Audit Trail Settings'
         UNION ALL SELECT 1103, 'Customize Form' UNION ALL SELECT 1104, 'Unlock Module') m
     WHERE p.Project = 'Surveillance';
INSERT IGNORE INTO UserRights (GroupId, ProjectId, CompanyId, AccessName, MenuName, ModuleId, AddRight, ModifyRight, DeleteRight, PreviewRight, PrintRight)
    SELECT 1, p.ProjectId, 1, r.AccessName, r.MenuName, r.ModuleId, 'Y', 'Y', 'Y', 'Y', 'Y' FROM Projects p,
        (SELECT 'mnuAudit' AS AccessName, 'Audit Trail' AS MenuName, 1101 AS ModuleId
         UNION ALL SELECT 'frmAuditTrailSettings', 'Audit Trail Settings', 1102
         UNION ALL SELECT 'Audit Trail Settings', 'Audit Trail Settings', 1102
         UNION ALL SELECT 'mnuUserSettings', 'Customize Form', 1103
         UNION ALL SELECT 'UnlockModule', 'Unlock Module', 1104) r
     WHERE p.Project = 'Surveillance';
