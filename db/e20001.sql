-- E2 image database `e20001` (DSN E20001, 011 DBE2001).
CREATE TABLE Panel_E2 (Panel_ID int NOT NULL PRIMARY KEY, E2_New varbinary(255), E2_New_LongBinary longblob,
  E2_Upload varbinary(255), E2_Upload_LongBinary longblob, E2_Current varbinary(255), E2_Current_LongBinary longblob,
  E2_DOS varbinary(255), E2_DOS_LongBinary longblob, E2_MDLL varchar(255), e2_Current_MDLL varchar(255));
