-- Main (download/account) database `dbo` (SQL Server's schema name, which the code's SQL qualifies tables and columns with): DSNs SQLCompass, Download, Main, History.
-- SQL Server flavour: bit is 1/0, identity columns are AUTO_INCREMENT.
CREATE TABLE subscriber (account_id int AUTO_INCREMENT PRIMARY KEY, panel_id int, receiver_group varchar(11),
  account_number varchar(10), subscriber_status smallint DEFAULT 1, business varchar(50), last_name varchar(50),
  first_name varchar(50), address1 varchar(50), address2 varchar(50), city varchar(50), state varchar(50), zip varchar(10),
  zip_ext varchar(4), phone_voice varchar(32), phone_fax varchar(32), user_field1 varchar(50), user_field2 varchar(50),
  class_id int, notes varchar(255), notes_text text, date_entered datetime, date_modify datetime, group_id int,
  msg_enable smallint DEFAULT 0, upsize_ts datetime, KEY (panel_id), KEY (receiver_group, account_number));
CREATE TABLE panel (panel_id int AUTO_INCREMENT PRIMARY KEY, panel_type_rev_id int, e2_file varchar(255),
  panel_phone varchar(32), new_upload smallint DEFAULT 0, operator_user_id int, operator_date datetime, FBI_Version_ID int,
  last_download datetime, last_upload datetime, e2_seq_number int, NetworkDeviceMACAddr varchar(50),
  CallerID_DateTime datetime, CallerID_Name varchar(50), CallerID_Phone varchar(32), PanelRevision varchar(50),
  Panel_EEProm_Version varchar(50), eventLog varbinary(255), eventLog_longbinary longblob, eventLog_DateTime datetime,
  upsize_ts datetime);
CREATE TABLE panel_e2 (panel_id int NOT NULL PRIMARY KEY, E2_New varbinary(255), E2_New_LongBinary longblob,
  E2_Upload varbinary(255), E2_Upload_LongBinary longblob, E2_Current varbinary(255), E2_Current_LongBinary longblob,
  E2_DOS varbinary(255), E2_DOS_LongBinary longblob, E2_MDLL varchar(255), e2_Current_MDLL varchar(255));
CREATE TABLE non_e2_features (panel_id int NOT NULL, global_feature_id int NOT NULL, feature_index int NOT NULL DEFAULT 1,
  value varchar(255), KEY (panel_id, global_feature_id, feature_index));
CREATE TABLE panel_changes_header (change_header_id int AUTO_INCREMENT PRIMARY KEY, panel_id int, user_id int,
  date_time datetime, [date] datetime);
CREATE TABLE panel_changes_detail (change_header_id int, global_feature_id int, feature_index int, old_value varchar(255),
  new_value varchar(255), KEY (change_header_id));
CREATE TABLE Log_Header (Log_Header_id int AUTO_INCREMENT PRIMARY KEY, panel_id int, Last_Modified_Date datetime);
CREATE TABLE Log_ECP_detail (Log_Header_id int, Date_Time datetime, Data varchar(255), KEY (Log_Header_id));
CREATE TABLE Log_Alarm_detail (Log_Header_id int, Date_Time datetime, Data varchar(255), KEY (Log_Header_id));
CREATE TABLE Log_Event_Detail (Log_Header_id int, Date_Time datetime, Data varchar(255), KEY (Log_Header_id));
CREATE TABLE Log_FireTest_detail (Log_Header_id int, Date_Time datetime, Data varchar(255), KEY (Log_Header_id));
CREATE TABLE Log_FireTestTime (Log_Header_id int, Date_Time datetime, Data varchar(255), KEY (Log_Header_id));
CREATE TABLE station (Station_ID int AUTO_INCREMENT PRIMARY KEY, Name varchar(50), e2_file varchar(255),
  Security_Level int DEFAULT 0, User_field1_caption varchar(50), User_field2_caption varchar(50), CSID varchar(8),
  CSID2 varchar(8), CSID3 varchar(8), CSID4 varchar(8), CSID5 varchar(8), CSID6 varchar(8), CSID7 varchar(8),
  long_dist_access varchar(20), long_dist_carrier varchar(20), Write_CSID_on_Download smallint DEFAULT 0,
  allow_unattended_modes int DEFAULT 0, upsize_ts datetime);
CREATE TABLE Receiver_CS_Phones (Receiver_CS_Phone_ID int AUTO_INCREMENT PRIMARY KEY, Receiver_Group varchar(11),
  CS_Phone varchar(32), Secondary_phone varchar(32));
CREATE TABLE Device_IPAddress (Device_IPAddress_ID int AUTO_INCREMENT PRIMARY KEY, Device varchar(50), IPAddress varchar(50));
CREATE TABLE Class (Class_ID int AUTO_INCREMENT PRIMARY KEY, Class_text varchar(50));
CREATE TABLE Import_sources (Import_Source_ID int AUTO_INCREMENT PRIMARY KEY, Description varchar(50),
  Default_file_extension varchar(10), File_type smallint DEFAULT 0, Delimiters varchar(10), CR_between_records smallint DEFAULT 1,
  Default_receiver_group varchar(11), Allow_Override_receiver_group smallint DEFAULT 0);
-- Column order as 015 FillRecToDat reads it by ordinal (Fields(1), (2), (4)).
CREATE TABLE Import_sources_Fields (Import_source_ID int, Field_ID int, Field_order int,
  Import_sources_Fields_ID int AUTO_INCREMENT PRIMARY KEY, Field_length int);
CREATE TABLE users (User_ID int AUTO_INCREMENT PRIMARY KEY, name varchar(50), password varchar(50), group_id int,
  User_type_id int);
CREATE TABLE user_security_options (User_ID int NOT NULL, Global_Option_Id int NOT NULL, Value varchar(10),
  PRIMARY KEY (User_ID, Global_Option_Id));
CREATE TABLE user_preferences (user_id int, preference_id int, [user] int, preference int, value varchar(255),
  tg_layout longblob);
-- 013 DBOperator.LogOperatorHistory writes the times as 'm/d/yyyy h:n:s AM/PM' text, which SQL Server reads as a date,
-- and finds the row again by 'yyyy-mm-dd hh:nn:ss': the triggers below keep them in that second form.
CREATE TABLE User_Login_Info (Login_used_id int AUTO_INCREMENT PRIMARY KEY, User_ID int, Login_DateTime varchar(30),
  Logout_DateTime varchar(30), SystemName varchar(50));
CREATE TABLE GG_User_Codes (User_Name varchar(50) NOT NULL PRIMARY KEY, Password varchar(50), Attributes int,
  Piranha_Programming_Attributes1 int, Piranha_Programming_Attributes2 int);
CREATE TABLE secattrib (uinfo int);
CREATE TABLE Site_Details (AM_Site_ID int AUTO_INCREMENT PRIMARY KEY, account_number varchar(10), Site_Name varchar(50),
  Contact_Name varchar(50), Address varchar(255), Area varchar(50), Town varchar(50), Post_Code varchar(20),
  State varchar(50), Tel_Number varchar(32), Remote_Tel_Number varchar(32), Site_Information varchar(255),
  Remote_Port_Number int, Remote_IP_Address1 int, Remote_IP_Address2 int, Remote_IP_Address3 int, Remote_IP_Address4 int,
  Panel_Family varchar(50), Panel_Version varchar(50), Panel_Model varchar(50), Class varchar(50), Business varchar(50), Database_Version int, Record_Deleted smallint DEFAULT 0,
  Is_Rollback smallint DEFAULT 0, Record_In_Use varchar(50), Is_Template smallint DEFAULT 0, Based_On_Template varchar(50),
  Last_Overwrite_Complete smallint, Last_RID_Day int, Last_RID_Month int, Last_RID_Year int, Next_RID_Day int,
  Next_RID_Month int, Next_RID_Year int, Last_Communication_Date datetime, Last_Configured_Date datetime,
  Account_Created datetime, Downloader_Version varchar(50), date_entered datetime, date_modify datetime);
CREATE TABLE Site_User_Fields (AM_Site_ID int NOT NULL PRIMARY KEY, User_Field_1 varchar(50), User_Field_2 varchar(50));
CREATE TABLE ComPiranha_Site (AM_Site_ID int NOT NULL PRIMARY KEY, Account_Number varchar(10), panel_type_rev_id int);
-- No code writes ComPiranha_Site and the site reads join it: a new site gets its row here, with the revision that
-- 013 PanelDBMain.LoadPanelFamilyRevId gives its family, model and version.
CREATE TRIGGER Site_Details_ComPiranha_Site AFTER INSERT ON Site_Details FOR EACH ROW
  INSERT INTO ComPiranha_Site VALUES (NEW.AM_Site_ID, NEW.account_number, CASE WHEN NEW.Panel_Family = 14 AND
  NEW.Panel_Model = 96 AND NEW.Panel_Version = 110 THEN 768 WHEN NEW.Panel_Family = 14 AND NEW.Panel_Model = 96 AND
  NEW.Panel_Version = 100 THEN 905 END);
CREATE TABLE Unattended_Groups (Unattended_GroupID int AUTO_INCREMENT PRIMARY KEY, Group_ID int, state tinyint DEFAULT 0,
  PC_Initiated bit NOT NULL DEFAULT 0, Submit_DateTime datetime, Start_DateTime datetime, End_DateTime datetime,
  Retry_Count tinyint DEFAULT 0, User_ID int);
-- Unattended_Batches, Unattended_Batch_Commands and Unattended_Errors as 016 Module11.Unattended_Create_Tables makes them.
CREATE TABLE Unattended_Batches (Unattended_Batch_ID int AUTO_INCREMENT PRIMARY KEY, Account_ID int NOT NULL,
  User_ID int NOT NULL, Communications_exe tinyint NOT NULL DEFAULT 0, CSID_in_Panel bit NOT NULL DEFAULT 0,
  Chosen_CSID varchar(8), Account_in_Panel bit NOT NULL DEFAULT 0, PC_Initiated bit NOT NULL DEFAULT 0,
  Panel_Phone_Number varchar(20), CallBack_Phone_Number varchar(20), Answering_Machine_Defeat bit NOT NULL DEFAULT 0,
  Request_No_Callback tinyint NOT NULL DEFAULT 0, logon_Status_Results_String varbinary(255),
  logon_decodeTable_String varbinary(255), Processing_State smallint DEFAULT 0, disconnect_dateTime datetime,
  disconnect_error_message varchar(255), batch_command_id_had_error int, Submit_DateTime datetime, Start_DateTime datetime,
  End_DateTime datetime, Start_Time datetime, End_Time datetime, Max_Retries tinyint NOT NULL DEFAULT 4,
  Retry_Count tinyint NOT NULL DEFAULT 0, Last_Attempt_DateTime datetime, hWnd int, state tinyint NOT NULL DEFAULT 0,
  group_id int, unattended_Group_ID int, SL_CallType int, mode int, upsize_ts datetime, KEY (Account_ID));
CREATE TABLE Unattended_Batch_Commands (Unattended_Batch_Command_ID int AUTO_INCREMENT PRIMARY KEY,
  Unattended_Batch_ID int NOT NULL, sequence tinyint NOT NULL, command varchar(32) NOT NULL DEFAULT '',
  command_text varchar(64) NOT NULL DEFAULT '', [partition] tinyint, PC_Initiated bit NOT NULL DEFAULT 0,
  string_parameter varchar(255), results_string varbinary(255), results_status smallint DEFAULT 0,
  results_text_message varchar(255), results_success bit NOT NULL DEFAULT 0, results_DateTime datetime,
  Binary_Data0 varbinary(128), Binary_Data1 varbinary(128), Binary_Data2 varbinary(128), Binary_Data3 varbinary(128),
  Binary_Data4 varbinary(128), Binary_Data5 varbinary(128), Binary_Data6 varbinary(128), Binary_Data7 varbinary(128),
  message_all_partition tinyint, upsize_ts datetime, UNIQUE KEY (Unattended_Batch_ID, sequence));
CREATE TABLE Unattended_Errors (Unattended_Error_ID int AUTO_INCREMENT PRIMARY KEY, Batch_ID int NOT NULL DEFAULT 0,
  Account_ID int NOT NULL DEFAULT 0, Error_text varchar(255) NOT NULL DEFAULT '',
  Date_Time datetime NOT NULL DEFAULT CURRENT_TIMESTAMP, routine varchar(64) NOT NULL DEFAULT '',
  severity tinyint NOT NULL DEFAULT 0, MediaID varchar(50), HostName varchar(50), upsize_ts datetime,
  KEY (Batch_ID), KEY (Account_ID, Date_Time));
CREATE TABLE Unattended_Log (Panel_ID int, Date_Time datetime, New_Panel smallint DEFAULT 0);
CREATE TABLE Download_Commands (Download_Commands_ID int AUTO_INCREMENT PRIMARY KEY, Download_Batch_ID int,
  Command_ID int, command_description varchar(255));
CREATE TABLE Download_Command_steps (Download_Command_Step_ID int AUTO_INCREMENT PRIMARY KEY, Download_Commands_ID int,
  step_text varchar(255));
CREATE TABLE Download_results (Download_Result_ID int AUTO_INCREMENT PRIMARY KEY, Download_Batch_ID int,
  Date_Time_End datetime, Result varchar(255));
CREATE TABLE Failed_Batch_Commands (Download_Result_ID int, Command_ID int, Failure_Reason varchar(255));
CREATE TABLE Groupname (group_id int AUTO_INCREMENT PRIMARY KEY, Groupname varchar(50), status smallint DEFAULT 0);
CREATE TABLE groups (group_id int AUTO_INCREMENT PRIMARY KEY, name varchar(50));
CREATE TABLE Global_Feature (Feature_ID varchar(10) NOT NULL PRIMARY KEY, Feature_Value varchar(255));
CREATE TABLE DS_IPAddr_Map (IPAddr_Index int AUTO_INCREMENT PRIMARY KEY, Iccd_identifier varchar(50), Router_IP bigint);
CREATE TABLE Zone_Alpha_Mapping (mapping_id int AUTO_INCREMENT PRIMARY KEY, word_group_id int, focus_point_desc varchar(50),
  alpha_word varchar(50), zone_alpha_num int);
CREATE TABLE user_codeinfo (Rcvr_Grp varchar(11), acc_num varchar(10), Data varchar(255), Status int, Log_Info varchar(255),
  Created_Date datetime, Updated_Date datetime);

-- The customer grid view: subscribers, then Piranha sites (status Record_Deleted, as 013 DBStation.AllSubscribers
-- reads them; columns as 015's export names them: Site_Name AS Receiver_Group, Contact_Name AS first_name ...).
CREATE VIEW CompiranhaView AS
  SELECT s.account_id AS Account_Id, s.account_number, s.receiver_group AS Receiver_Group, s.first_name, s.last_name, s.zip,
    s.business AS Business, s.user_field1 AS User_Field1, s.user_field2 AS User_Field2, s.subscriber_status, s.group_id,
    s.date_entered AS create_date, s.date_entered, s.date_modify, s.date_modify AS Date_Order, g.Groupname, p.panel_id AS panel_ID,
    p.panel_type_rev_id, p.panel_phone, p.NetworkDeviceMACAddr, p.last_upload, p.last_download, c.Class_text
  FROM subscriber s INNER JOIN panel p ON p.panel_id = s.panel_id LEFT JOIN Groupname g ON g.group_id = s.group_id
    LEFT JOIN Class c ON c.Class_ID = s.class_id
  UNION ALL
  SELECT d.AM_Site_ID, d.account_number, d.Site_Name, d.Contact_Name, NULL, d.Post_Code, NULL, u.User_Field_1,
    u.User_Field_2, d.Record_Deleted, NULL, NULL, NULL, NULL, NULL, NULL, NULL, cs.panel_type_rev_id, d.Remote_Tel_Number,
    NULL, NULL, NULL, NULL
  FROM Site_Details d INNER JOIN Site_User_Fields u ON u.AM_Site_ID = d.AM_Site_ID
    INNER JOIN ComPiranha_Site cs ON cs.AM_Site_ID = d.AM_Site_ID;

DELIMITER //
-- A date given as text, read as SQL Server reads it: "m/d/yyyy h:mm:ss AM" or the ODBC form "{ts 'yyyy-mm-dd hh:mm:ss'}".
CREATE FUNCTION SQLDATE(s varchar(40)) RETURNS varchar(40) DETERMINISTIC
  RETURN IFNULL(DATE_FORMAT(IFNULL(STR_TO_DATE(s, '%c/%e/%Y %l:%i:%s %p'), STR_TO_DATE(s, '{ts ''%Y-%m-%d %H:%i:%s''}')),
    '%Y-%m-%d %H:%i:%s'), s) //
CREATE TRIGGER User_Login_Info_bi BEFORE INSERT ON User_Login_Info FOR EACH ROW
  SET NEW.Login_DateTime = SQLDATE(NEW.Login_DateTime), NEW.Logout_DateTime = SQLDATE(NEW.Logout_DateTime) //
CREATE TRIGGER User_Login_Info_bu BEFORE UPDATE ON User_Login_Info FOR EACH ROW
  SET NEW.Login_DateTime = SQLDATE(NEW.Login_DateTime), NEW.Logout_DateTime = SQLDATE(NEW.Logout_DateTime) //

-- One page of the customer grid (013 DBStation.AllSubscribers_Paging) and the row count of all pages.
CREATE PROCEDURE proc_Paging_Customers(IN Page int, IN RecsPerPage int, IN p_subscriber_status tinyint,
  IN Record_Deleted tinyint, IN p_Receiver_Group varchar(11), IN p_panel_type_rev_id varchar(4000),
  IN BeginAccNum varchar(10), IN StartDate varchar(40), IN EndDate varchar(40), IN p_Index int, IN SortStr varchar(255),
  OUT TotalRec int)
BEGIN
  DECLARE w text DEFAULT CONCAT(' WHERE ((CompiranhaView.subscriber_status = ? AND NOT',
    ' CompiranhaView.panel_type_rev_id IN (905, 768)) OR (CompiranhaView.subscriber_status = ? AND',
    ' CompiranhaView.panel_type_rev_id IN (905, 768)))');
  -- The begin text matches the start of the column of the search index, as 013 DBStation.AllSubscribers_Pri does;
  -- the date indexes (8-10) filter by StartDate/EndDate only.
  DECLARE col varchar(30) DEFAULT ELT(IFNULL(p_Index, 0) + 1, 'account_number', 'last_name', 'first_name', 'zip',
    'Business', 'panel_phone', 'User_Field1', 'User_Field2', NULL, NULL, NULL, 'Groupname', 'NetworkDeviceMACAddr');
  SET @st = p_subscriber_status, @rd = Record_Deleted, @rg = p_Receiver_Group, @pt = p_panel_type_rev_id, @ba = BeginAccNum,
      @sd = SQLDATE(StartDate), @ed = SQLDATE(EndDate);
  SET w = CONCAT(w, ' AND (? IS NULL OR ? = '''' OR CompiranhaView.Receiver_Group = ?)',
    ' AND (? IS NULL OR ? = '''' OR FIND_IN_SET(CompiranhaView.panel_type_rev_id, ?) > 0)',
    IF(col IS NULL, ' AND (? IS NULL OR ? IS NOT NULL OR ? IS NULL)',
      CONCAT(' AND (? IS NULL OR ? = '''' OR CompiranhaView.', col, ' LIKE CONCAT(?, ''%''))')),
    ' AND (? IS NULL OR CompiranhaView.date_modify >= ?) AND (? IS NULL OR CompiranhaView.date_modify <= ?)');
  SET @q = CONCAT('SELECT COUNT(*) INTO @total FROM CompiranhaView', w);
  PREPARE s FROM @q;
  EXECUTE s USING @st, @rd, @rg, @rg, @rg, @pt, @pt, @pt, @ba, @ba, @ba, @sd, @sd, @ed, @ed;
  DEALLOCATE PREPARE s;
  SET TotalRec = @total;
  SET @q = CONCAT('SELECT CompiranhaView.Account_Id, CompiranhaView.account_number, CompiranhaView.Receiver_Group,',
    ' CompiranhaView.first_name, CompiranhaView.zip, CompiranhaView.panel_type_rev_id, CompiranhaView.panel_phone,',
    ' CompiranhaView.User_Field1, CompiranhaView.User_Field2, CompiranhaView.last_name, CompiranhaView.Business,',
    ' CompiranhaView.create_date, CompiranhaView.date_modify, CompiranhaView.Groupname,',
    ' CompiranhaView.NetworkDeviceMACAddr, CompiranhaView.Date_Order, CompiranhaView.panel_ID FROM CompiranhaView', w,
    ' ORDER BY ', IFNULL(NULLIF(TRIM(SortStr), ''), 'CompiranhaView.Receiver_Group, CompiranhaView.account_number'),
    ' LIMIT ', GREATEST(IFNULL(Page, 1) - 1, 0) * IFNULL(RecsPerPage, 1024), ', ', IFNULL(RecsPerPage, 1024));
  PREPARE s FROM @q;
  EXECUTE s USING @st, @rd, @rg, @rg, @rg, @pt, @pt, @pt, @ba, @ba, @ba, @sd, @sd, @ed, @ed;
  DEALLOCATE PREPARE s;
END //

-- The session account of a panel type (012 CreateSessionAccounts): made on first call, found afterwards.
CREATE PROCEDURE pCreateSessionAccounts(IN p_panel_type_rev_id varchar(20), OUT accountid varchar(20),
  OUT panelid varchar(20))
BEGIN
  SELECT s.account_id, s.panel_id INTO accountid, panelid FROM subscriber s INNER JOIN panel p ON p.panel_id = s.panel_id
    WHERE s.receiver_group = '*' AND s.account_number = p_panel_type_rev_id AND s.subscriber_status = 0
      AND p.panel_type_rev_id = p_panel_type_rev_id LIMIT 1;
  IF accountid IS NULL THEN
    INSERT INTO panel (panel_type_rev_id) VALUES (p_panel_type_rev_id);
    SET panelid = LAST_INSERT_ID();
    INSERT INTO subscriber (panel_id, receiver_group, account_number, subscriber_status, date_entered, date_modify)
      VALUES (panelid, '*', p_panel_type_rev_id, 0, NOW(), NOW());
    SET accountid = LAST_INSERT_ID();
  END IF;
END //
-- The accounts of the Focus users report (012 FrmReports.ReportTypes/.FocusUserReport): type 6 gives their count, type 5 the rows
-- record1..record2 (1-based, by receiver group and account number). A range bound left out (NULL, T-SQL's default for a
-- parameter the call does not give) leaves that end open.
CREATE PROCEDURE ADTREPORTS(IN ReportType int, IN record1 varchar(20), IN record2 varchar(20))
BEGIN
  IF ReportType = 6 THEN
    SELECT COUNT(*) FROM subscriber s INNER JOIN panel_e2 e ON e.panel_id = s.panel_id
      WHERE s.subscriber_status = 1 AND (e.E2_New IS NOT NULL OR e.E2_New_LongBinary IS NOT NULL);
  ELSE
    SELECT receiver_group, account_number, panel_type_rev_id, panel_id FROM (
      SELECT s.receiver_group, s.account_number, p.panel_type_rev_id, p.panel_id,
        ROW_NUMBER() OVER (ORDER BY s.receiver_group, s.account_number) AS rn
      FROM subscriber s INNER JOIN panel p ON p.panel_id = s.panel_id INNER JOIN panel_e2 e ON e.panel_id = s.panel_id
      WHERE s.subscriber_status = 1 AND (e.E2_New IS NOT NULL OR e.E2_New_LongBinary IS NOT NULL)) r
    WHERE rn BETWEEN IFNULL(CAST(record1 AS int), 1) AND IFNULL(CAST(record2 AS int), rn) ORDER BY rn;
  END IF;
END //
DELIMITER ;
