-- What the Surveillance program reads when it starts (028 MainWindow.StartSession): the logged-in
-- user's row (role, super-user flag, company, form-handler group: the role), the company, the initial
-- settings, the menus disabled for a role, the products and the venues. Seed rows let a new
-- install log in with the users of stubs/oms-server/users.txt (admin/admin first). StartSession
-- sets IDB.Schema "FLIP_SURVEILLANCE" first, so 009 calls FLIP_SURVEILLANCE_<SPName>.

-- The user, its company and role, and the venues are db/12_user_admin.sql's Users, Company,
-- UserRoles and Venue (one table each with the user screen; their seed rows are there too).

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

INSERT IGNORE INTO INITIALSETTINGS (SETTINGKEY, SETTINGVALUE) VALUES ('COUNTRY', 'IN');
INSERT IGNORE INTO DISABLEDMENUS (ROLEID, MENUNAME) VALUES (40, 'Gate Keeper');
INSERT IGNORE INTO PRODUCTS (PRODUCTID, PRODUCTNAME) VALUES (1, 'CNC'), (2, 'MIS'), (3, 'NRML');
-- 010's project row for the main window's sProjectName.
INSERT IGNORE INTO Projects (Project) VALUES ('Surveillance');

DELIMITER //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETLOGINUSER(IN p_UserCode VARCHAR(50))
BEGIN
    SELECT u.USERCODE, u.USERNAME, u.ROLEID, u.SUPERUSER, u.COMPANYID, u.ROLEID AS GROUPID, c.COMPANYNAME
      FROM Users u LEFT JOIN Company c ON c.COMPANYID = u.COMPANYID
     WHERE u.USERCODE = p_UserCode AND u.Status = 1;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETINITIALSETTINGS()
BEGIN
    SELECT s.SETTINGKEY, s.SETTINGVALUE FROM INITIALSETTINGS s;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETDISABLEDMENUS(IN p_RoleId INT)
BEGIN
    SELECT d.MENUNAME FROM DISABLEDMENUS d WHERE d.ROLEID = p_RoleId;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETPRODUCTS()
BEGIN
    SELECT p.PRODUCTID, p.PRODUCTNAME FROM PRODUCTS p ORDER BY p.PRODUCTID;
END //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_SPGETVENUES()
BEGIN
    SELECT v.VenueId AS VENUECODE, v.VenueCode AS VENUENAME, v.SEGMENT, v.MARGINTYPE, v.EXGPREFIX, v.EXGTYPE, v.SYMBOLVERSION
      FROM Venue v WHERE v.ACTIVE = 'Y' AND v.VenueId IS NOT NULL ORDER BY v.VenueId;
END //

DELIMITER ;

-- 010's modules (screens that 010 checks rights for); the rights of each role are in db/12.
INSERT IGNORE INTO Modules (ModuleId, ModuleName, ProjectId)
    SELECT m.Id, m.Name, p.ProjectId FROM Projects p,
        (SELECT 1101 AS Id, 'Audit Trail' AS Name UNION ALL SELECT 1102, 'Audit Trail Settings'
         UNION ALL SELECT 1103, 'Customize Form' UNION ALL SELECT 1104, 'Unlock Module'
         UNION ALL SELECT 1105, 'User Settings' UNION ALL SELECT 1106, 'Security') m
     WHERE p.Project = 'Surveillance';
