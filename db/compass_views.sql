-- Loaded after fixed2k.sql and compass.sql.
-- The main database reads the product tables too (joins with panel, reports), as one SQL Server database did:
-- they stand here as views on fixed2k.
CREATE VIEW compass.Companies AS SELECT * FROM fixed2k.Companies;
CREATE VIEW compass.Releases AS SELECT * FROM fixed2k.Releases;
CREATE VIEW compass.panel_names AS SELECT * FROM fixed2k.panel_names;
CREATE VIEW compass.Panel_type_revision AS SELECT * FROM fixed2k.Panel_type_revision;
CREATE VIEW compass.panel_name_substitute_or_adds AS SELECT * FROM fixed2k.panel_name_substitute_or_adds;
CREATE VIEW compass.company_exceptions AS SELECT * FROM fixed2k.company_exceptions;
CREATE VIEW compass.[Global] AS SELECT * FROM fixed2k.[Global];
CREATE VIEW compass.Panel_Features AS SELECT * FROM fixed2k.Panel_Features;
CREATE VIEW compass.non_e2_panel_features AS SELECT * FROM fixed2k.non_e2_panel_features;
CREATE VIEW compass.Feature_choices AS SELECT * FROM fixed2k.Feature_choices;
CREATE VIEW compass.words AS SELECT * FROM fixed2k.words;
CREATE VIEW compass.CID_Codes AS SELECT * FROM fixed2k.CID_Codes;
CREATE VIEW compass.StateData AS SELECT * FROM fixed2k.StateData;
CREATE VIEW compass.Decode_Routines AS SELECT * FROM fixed2k.Decode_Routines;
CREATE VIEW compass.Comm_Product_Specs AS SELECT * FROM fixed2k.Comm_Product_Specs;
CREATE VIEW compass.Global_Security_Options AS SELECT * FROM fixed2k.Global_Security_Options;
CREATE VIEW compass.Preferences AS SELECT * FROM fixed2k.Preferences;
CREATE VIEW compass.UI_Features AS SELECT * FROM fixed2k.UI_Features;

-- SQL Server's dbo schema: `dbo.Subscriber`, `[dbo].[CompiranhaView]` name these.
CREATE VIEW dbo.subscriber AS SELECT * FROM compass.subscriber;
CREATE VIEW dbo.panel AS SELECT * FROM compass.panel;
CREATE VIEW dbo.panel_e2 AS SELECT * FROM compass.panel_e2;
CREATE VIEW dbo.Site_Details AS SELECT * FROM compass.Site_Details;
CREATE VIEW dbo.Site_User_Fields AS SELECT * FROM compass.Site_User_Fields;
CREATE VIEW dbo.ComPiranha_Site AS SELECT * FROM compass.ComPiranha_Site;
CREATE VIEW dbo.Unattended_Errors AS SELECT * FROM compass.Unattended_Errors;
CREATE VIEW dbo.CompiranhaView AS SELECT * FROM compass.CompiranhaView;

-- SQL Server's catalog of procedures, as 012 DoesStoredProcedureExist reads it.
CREATE VIEW sys.objects AS SELECT ROUTINE_NAME AS name, ROUTINE_SCHEMA AS schema_name,
  'SQL_STORED_PROCEDURE' AS type_desc FROM information_schema.ROUTINES WHERE ROUTINE_TYPE = 'PROCEDURE';
