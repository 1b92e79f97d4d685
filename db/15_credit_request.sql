-- Credit requests of the Surveillance program (028 frmCreditRqstApproval, Transactions -> Credit
-- Request Approval). The program runs with IDB.Schema "FLIP_SURVEILLANCE", so 009 calls
-- FLIP_SURVEILLANCE_<SPName>. Parameter names are the ones the callers pass.

-- Regions (SpRegionSelect: the screen's region list, also frmSecurity's).
CREATE TABLE IF NOT EXISTS REGION (
    REGIONID  VARCHAR(20) NOT NULL,
    COMPANYID INT NOT NULL DEFAULT 1,
    PRIMARY KEY (COMPANYID, REGIONID)
) ENGINE=InnoDB;
INSERT IGNORE INTO REGION (REGIONID, COMPANYID) VALUES ('R1', 1), ('R2', 1);

-- One row per request and venue (or product, where requests are by product): VENUEID is the
-- venue's or product's id; a negative REQAMOUNT is a payout. STATUS is the screen's
-- ApprovalStatus (0 pending, 1 waiting for OMS, 2 rejected, 3 OMS approved, ...). NOOFREQ is the
-- number of the client's requests the row belongs to (the "Multiple Rqst" box shows those above 1).
CREATE TABLE IF NOT EXISTS CREDITREQUEST (
    REQID              BIGINT NOT NULL,
    VENUEID            SMALLINT NOT NULL,
    REGIONID           VARCHAR(20) NOT NULL,
    LOCID              VARCHAR(20) NOT NULL DEFAULT '',
    ORDERINGUSERCODE   VARCHAR(30) NOT NULL,
    ENTERINGUSERCODE   VARCHAR(30) NOT NULL DEFAULT '',
    REQTIME            DATETIME NOT NULL,
    REQAMOUNT          DECIMAL(20,2) NOT NULL DEFAULT 0,
    REQUESTERREMARKS   VARCHAR(200) NOT NULL DEFAULT '',
    STATUS             INT NOT NULL DEFAULT 0,
    APPROVEDAMOUNT     DECIMAL(20,2) NULL,
    APPROVERREMARKS    VARCHAR(200) NULL,
    APPROVEDUSERCODE   VARCHAR(30) NULL,
    APPROVEDTIME       DATETIME NULL,
    ROLEID             INT NOT NULL DEFAULT 0,
    CLIENTTYPE         VARCHAR(20) NOT NULL DEFAULT '',
    CHEQUEBOUNCE       VARCHAR(20) NOT NULL DEFAULT '',
    PENDINGCHEQUE      VARCHAR(20) NOT NULL DEFAULT '',
    MARGINVIOLATIONPCT DECIMAL(10,2) NOT NULL DEFAULT 0,
    FRANCHISE          VARCHAR(50) NOT NULL DEFAULT '',
    REQUESTSERIALNO    INT NOT NULL DEFAULT 1,
    UNCOVEREDLOSS      DECIMAL(20,2) NOT NULL DEFAULT 0,
    NOOFREQ            INT NOT NULL DEFAULT 1,
    PRIMARY KEY (REQID, VENUEID)
) ENGINE=InnoDB;

-- The venues whose amounts the screen shows as "<VenueCode> Req" / "<VenueCode> App" columns.
DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SpVenueSelect;
CREATE PROCEDURE FLIP_SURVEILLANCE_SpVenueSelect(IN p_CompanyId SMALLINT)
    SELECT v.VenueId AS Venueid, v.VenueCode FROM Venue v WHERE v.ACTIVE = 'Y' AND v.VenueId IS NOT NULL ORDER BY v.VenueId;

DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SpRegionSelect;
CREATE PROCEDURE FLIP_SURVEILLANCE_SpRegionSelect(IN p_CompanyID INT)
    SELECT r.REGIONID AS Region FROM REGION r WHERE r.COMPANYID = p_CompanyID ORDER BY r.REGIONID;

-- The requests of the listed statuses ("0,3"), regions ("'R1','R2'"; empty: all, as payout mode
-- sends) and dates (M/D/YYYY, both days included); empty user codes and venue 0 match all.
-- Approvedtime is text, as the screen compares it with " ".
DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SPGETCREDITREQDETAILS_SUR;
CREATE PROCEDURE FLIP_SURVEILLANCE_SPGETCREDITREQDETAILS_SUR(IN P_ENTERINGUSERCODE VARCHAR(30),
    IN P_ORDERINGUSERCODE VARCHAR(30), IN P_VENUEID SMALLINT, IN P_STATUS VARCHAR(100), IN P_REGIONID TEXT,
    IN P_LOCID VARCHAR(20), IN P_LANGID SMALLINT, IN P_FROMDATE VARCHAR(20), IN P_TODATE VARCHAR(20),
    IN P_MULTIPLEREQUEST SMALLINT)
    SELECT c.REQID AS ReqId, c.VENUEID AS VenueId, c.REGIONID AS RegionId, c.ORDERINGUSERCODE AS OrderingUserCode,
           c.ENTERINGUSERCODE AS EnteringUserCode, c.REQTIME AS ReqTime, DATE_FORMAT(c.APPROVEDTIME, '%Y-%m-%d %H:%i:%s') AS Approvedtime,
           c.REQAMOUNT AS ReqAmount, IFNULL(c.APPROVEDAMOUNT, 0) AS ApprovedAmount, c.REQUESTERREMARKS AS RequesterRemarks,
           c.APPROVEDUSERCODE AS ApprovedUserCode, c.APPROVERREMARKS AS ApproverRemarks, c.STATUS AS Status,
           c.ROLEID AS ROLEID, c.CLIENTTYPE AS ClientType, c.CHEQUEBOUNCE AS Chequebounce, c.PENDINGCHEQUE AS PendingCheque,
           c.MARGINVIOLATIONPCT AS MarginViolationPct, c.FRANCHISE AS Franchise, c.REQUESTSERIALNO AS RequestSerialNo,
           c.UNCOVEREDLOSS AS UncoveredLoss
      FROM CREDITREQUEST c
     WHERE FIND_IN_SET(c.STATUS, REPLACE(P_STATUS, ' ', '')) > 0
       AND (IFNULL(P_REGIONID, '') = '' OR FIND_IN_SET(CONCAT('''', c.REGIONID, ''''), P_REGIONID) > 0)
       AND (IFNULL(P_ENTERINGUSERCODE, '') = '' OR c.ENTERINGUSERCODE = P_ENTERINGUSERCODE)
       AND (IFNULL(P_ORDERINGUSERCODE, '') = '' OR c.ORDERINGUSERCODE = P_ORDERINGUSERCODE)
       AND (IFNULL(P_VENUEID, 0) = 0 OR c.VENUEID = P_VENUEID)
       AND (IFNULL(P_LOCID, '') = '' OR c.LOCID = P_LOCID)
       AND DATE(c.REQTIME) BETWEEN STR_TO_DATE(P_FROMDATE, '%c/%e/%Y') AND STR_TO_DATE(P_TODATE, '%c/%e/%Y')
       AND (P_MULTIPLEREQUEST = 1 OR c.NOOFREQ <= 1)
     ORDER BY c.REQID, c.VENUEID;

-- The approver's decision on one venue's (or product's) part of a request.
DROP PROCEDURE IF EXISTS FLIP_SURVEILLANCE_SPUPDATECREDITREQUEST;
CREATE PROCEDURE FLIP_SURVEILLANCE_SPUPDATECREDITREQUEST(IN p_ReqId BIGINT, IN p_VenueId SMALLINT,
    IN p_ApprovalStatus INT, IN p_ApprovedAmount DECIMAL(20,2), IN p_Remarks VARCHAR(200), IN p_AppUserCode VARCHAR(30))
    UPDATE CREDITREQUEST c
       SET c.STATUS = p_ApprovalStatus, c.APPROVEDAMOUNT = p_ApprovedAmount, c.APPROVERREMARKS = p_Remarks,
           c.APPROVEDUSERCODE = p_AppUserCode, c.APPROVEDTIME = NOW()
     WHERE c.REQID = p_ReqId AND c.VENUEID = p_VenueId;
