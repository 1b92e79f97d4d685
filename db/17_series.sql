-- Series and instrument types of a venue's securities, for the lists of the Surveillance program's
-- basket screen (028 gCommModule.FillSeries and FillInstrumenttype, called at the default schema, so
-- 009 calls FLIP_SURVEILLANCE_spGetSeries). An empty P_INSTRUMENTTYPE takes every instrument type;
-- the caller keeps each value once. Reads db/13_surveillance_screens.sql's Security table.

DELIMITER //

CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_spGetSeries(IN P_VENUECODE VARCHAR(20), IN P_INSTRUMENTTYPE VARCHAR(20))
BEGIN
    SELECT s.InstrumentType AS INSTRUMENTTYPE, s.Series AS SERIES FROM Security s
    WHERE s.VenueCode = P_VENUECODE AND (IFNULL(P_INSTRUMENTTYPE, '') = '' OR s.InstrumentType = P_INSTRUMENTTYPE);
END //

DELIMITER ;
