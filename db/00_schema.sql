-- Core tables of the database layer (009): the key table behind spGenerateKey.
-- Every file in db/ is loaded by db/setup.sh in name order and may be loaded again:
-- tables are created IF NOT EXISTS, procedures with CREATE OR REPLACE.

-- One running number per key name and company; spGenerateKey hands out the next one.
CREATE TABLE IF NOT EXISTS KeyTable (
    KeyName   VARCHAR(50) NOT NULL,
    CompanyId BIGINT      NOT NULL,
    NewKey    BIGINT      NOT NULL DEFAULT 0,
    EUser     VARCHAR(50),
    PRIMARY KEY (KeyName, CompanyId)
) ENGINE=InnoDB;
