-- Procedures of the database layer (009).
DELIMITER //

-- Key generator that 006's gModule.Connect names (MYSQL.objDBKeyGenerator: SPName spGenerateKey,
-- KeyName "KeyName"); MYSQLDBKeyGenerator passes KeyName, EUser, CompanyID and reads the new key
-- as a scalar, in the caller's transaction.
CREATE OR REPLACE PROCEDURE spGenerateKey(IN KeyName VARCHAR(50), IN EUser VARCHAR(50), IN CompanyID BIGINT)
BEGIN
    INSERT INTO KeyTable (KeyName, CompanyId, NewKey, EUser) VALUES (KeyName, CompanyID, 1, EUser)
        ON DUPLICATE KEY UPDATE NewKey = KeyTable.NewKey + 1, EUser = VALUES(EUser);
    SELECT k.NewKey FROM KeyTable k WHERE k.KeyName = KeyName AND k.CompanyId = CompanyID;
END //

DELIMITER ;
