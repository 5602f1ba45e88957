-- Product (fixed) database: the tables that the code reads through the FixedOS connection string,
-- DSN Fixed2k, and (through views, see compass.sql) the main database. Jet-style: true is -1.
CREATE TABLE Companies (Company_ID int NOT NULL PRIMARY KEY, Company_Name varchar(50), Parent_Company_ID int,
  Company_Active smallint NOT NULL DEFAULT 0, RF5882 smallint NOT NULL DEFAULT 0);
CREATE TABLE Releases (Release_Revision varchar(20), Release_Date datetime, Build_Number varchar(20), Release_Name varchar(50));
CREATE TABLE panel_names (panel_name_id int NOT NULL PRIMARY KEY, panel_name varchar(50), company_id int, panel_family_id int,
  exe_file_name varchar(50), e2_length int, e2_new_length int, eventLog_length int);
CREATE TABLE Panel_type_revision (panel_type_rev_id int NOT NULL PRIMARY KEY, panel_name_id int, parent_panel_type_rev_id int,
  panel_rev int, panel_sub_rev int, panel_rev_text varchar(50), word_group_id int, e2_length int, e2_new_length int,
  tcp_ip_value varchar(10));
CREATE TABLE panel_name_substitute_or_adds (Panel_Name_Substitute_or_Add_id int NOT NULL PRIMARY KEY, panel_name_id int,
  company_id int, panel_name varchar(50));
CREATE TABLE company_exceptions (panel_name_id int, company_id int);
CREATE TABLE [Global] (Global_Feature_ID int NOT NULL PRIMARY KEY, Description varchar(255), English varchar(255),
  Global_group_ID int, hide_history smallint NOT NULL DEFAULT 0);
CREATE TABLE Panel_Features (panel_type_rev_id int NOT NULL, global_feature_id int NOT NULL, Field_Number int,
  Display_index int, Global_group_ID int, vb_start int, vb_type_length int, vb_structure int, e2_byte_start int, e2_nibble_length int,
  e2_nibble_mask int, e2_nibble_reverse smallint, e2_nibble_binary smallint, e2_nibble_upper smallint, e2_bit_start int,
  e2_bit_length int, value_min int, value_max int, value_invalid int, conversion_space int, conversion_map varchar(255),
  repeat_count int, nibble_offset int, bit_offset int, address_breaks varchar(255), default_value varchar(255),
  default_value2 varchar(255), default_value3 varchar(255), default_value4 varchar(255), default_value5 varchar(255),
  decode_routine_id int, field_number_index int, override_global_description varchar(255), extradescription varchar(255), helptopicid int,
  PRIMARY KEY (panel_type_rev_id, global_feature_id));
CREATE TABLE non_e2_panel_features (panel_type_rev_id int NOT NULL, global_feature_id int NOT NULL, default_value varchar(255),
  PRIMARY KEY (panel_type_rev_id, global_feature_id));
CREATE TABLE Feature_choices (Feature_Choice_id int NOT NULL PRIMARY KEY, Global_Feature_id int, panel_family_id int,
  panel_name_id int, panel_type_rev_id int, Choices varchar(255));
CREATE TABLE words (word_group_id int, word varchar(50), zone_spoken int, zone_alpha_num int, relay_alpha_num int);
CREATE TABLE CID_Codes (CID_Event_Code varchar(10), CID_Event_Description varchar(255), English varchar(255));
CREATE TABLE StateData (Panel_type_Rev_ID int, Command_ID int, Sequence_Number int);
CREATE TABLE Decode_Routines (decode_routine_id int NOT NULL PRIMARY KEY, Description varchar(255));
CREATE TABLE Comm_Product_Specs (Panel_Type_Rev_Id int, Comm_Feature_Id int, Value varchar(255));
CREATE TABLE Global_Security_Options (Global_Options_Id int NOT NULL PRIMARY KEY, Description varchar(255),
  [Default] smallint NOT NULL DEFAULT 0);
CREATE TABLE Preferences (preference_id int NOT NULL PRIMARY KEY, Description varchar(255), preference_default varchar(255));
CREATE TABLE UI_Features (UIFeatureID int NOT NULL, PanelTypeRevId int NOT NULL, UIValue int);
