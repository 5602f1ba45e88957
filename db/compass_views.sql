-- Loaded after fixed2k.sql and compass.sql, into each download database (dbo, download2).
-- The main database reads the product tables too (joins with panel, reports), as one SQL Server database did:
-- they stand here as views on fixed2k.
CREATE VIEW Companies AS SELECT * FROM fixed2k.Companies;
CREATE VIEW Releases AS SELECT * FROM fixed2k.Releases;
CREATE VIEW panel_names AS SELECT * FROM fixed2k.panel_names;
CREATE VIEW Panel_type_revision AS SELECT * FROM fixed2k.Panel_type_revision;
CREATE VIEW panel_name_substitute_or_adds AS SELECT * FROM fixed2k.panel_name_substitute_or_adds;
CREATE VIEW company_exceptions AS SELECT * FROM fixed2k.company_exceptions;
CREATE VIEW [Global] AS SELECT * FROM fixed2k.[Global];
CREATE VIEW Panel_Features AS SELECT * FROM fixed2k.Panel_Features;
CREATE VIEW non_e2_panel_features AS SELECT * FROM fixed2k.non_e2_panel_features;
CREATE VIEW Feature_choices AS SELECT * FROM fixed2k.Feature_choices;
CREATE VIEW words AS SELECT * FROM fixed2k.words;
CREATE VIEW CID_Codes AS SELECT * FROM fixed2k.CID_Codes;
CREATE VIEW StateData AS SELECT * FROM fixed2k.StateData;
CREATE VIEW Decode_Routines AS SELECT * FROM fixed2k.Decode_Routines;
CREATE VIEW Comm_Product_Specs AS SELECT * FROM fixed2k.Comm_Product_Specs;
CREATE VIEW Global_Security_Options AS SELECT * FROM fixed2k.Global_Security_Options;
CREATE VIEW Preferences AS SELECT * FROM fixed2k.Preferences;
CREATE VIEW UI_Features AS SELECT * FROM fixed2k.UI_Features;

-- SQL Server's catalog of the database's procedures, as 012 DoesStoredProcedureExist reads it.
CREATE OR REPLACE VIEW sys.objects AS SELECT ROUTINE_NAME AS name, ROUTINE_SCHEMA AS schema_name,
  'SQL_STORED_PROCEDURE' AS type_desc FROM information_schema.ROUTINES WHERE ROUTINE_TYPE = 'PROCEDURE' AND ROUTINE_SCHEMA = DATABASE();
