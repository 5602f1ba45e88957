-- One operator ADMIN/ADMIN (plain passwords: secattrib.uinfo = 0) with every security option granted (-1 = true),
-- this station, and one customer with its panel and jobs, so that the jobs have something to work on.
INSERT INTO users (User_ID, name, password, group_id, User_type_id) VALUES (1, 'ADMIN', 'ADMIN', NULL, 1);
INSERT INTO user_security_options (User_ID, Global_Option_Id, Value) SELECT 1, Global_Options_Id, '-1' FROM fixed2k.Global_Security_Options;
INSERT INTO secattrib VALUES (0);
INSERT INTO station (Station_ID, Name, e2_file, Security_Level, User_field1_caption, User_field2_caption, CSID,
  Write_CSID_on_Download, allow_unattended_modes) VALUES (1, 'STATION1', 'e20001.mdb', 0, 'User Field 1', 'User Field 2', '00000000', 0, 3);
INSERT INTO Class (Class_ID, Class_text) VALUES (1, 'None');
INSERT INTO Global_Feature VALUES ('1', '0'), ('2', '0'), ('3', '0'), ('4', '0'), ('5', '0'), ('7', '0'), ('8', '0'), ('9', '0');
INSERT INTO Receiver_CS_Phones (Receiver_Group, CS_Phone) VALUES ('A01001', '5550000');
INSERT INTO Import_sources (Import_Source_ID, Description, Default_file_extension, File_type, Delimiters, CR_between_records,
  Default_receiver_group, Allow_Override_receiver_group) VALUES (1, 'Comma delimited', 'csv', 0, ',', 1, 'A01001', 0);
INSERT INTO Import_sources_Fields (Import_source_ID, Field_ID, Field_length, Field_order) VALUES (1, 1, 6, 1), (1, 2, 10, 2), (1, 3, 30, 3);
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (1, 10, 'e20001.mdb', '5551234', 0);
INSERT INTO panel_e2 (panel_id) VALUES (1);
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable)
  VALUES (1, 1, 'A01001', '1234', 1, '', 'Smith', 'John', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
-- A second customer on the PA32 revision 20 (company 2).
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (2, 20, 'e20001.mdb', '5555678', 0);
INSERT INTO panel_e2 (panel_id) VALUES (2);
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable)
  VALUES (2, 2, 'A01001', '5678', 1, '', 'Jones', 'Mary', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
-- A third customer on the Lynx revision 228, its image stored with RF jamming off.
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (3, 228, 'e20001.mdb', '5559012', 0);
INSERT INTO panel_e2 (panel_id, E2_New) VALUES (3, REPEAT(X'00', 16));
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable)
  VALUES (3, 3, 'A01001', '9012', 1, '', 'Brown', 'Anne', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
-- Two unattended jobs of account 1 (one pending in the viewer's default date window, one finished) and a pending one of
-- account 2, the commands of the first two,
-- and one unsolicited upload of its panel.
INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number,
  Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, Last_Attempt_DateTime, state, mode) VALUES
  (1, 1, 1, 1, 0, '5551234', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, NULL, 0, 0),
  (2, 1, 1, 1, 0, '5551234', NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 20 HOUR, 1, NOW() - INTERVAL 22 HOUR, 3, 0),
  (3, 2, 1, 1, 0, '5555678', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, NULL, 0, 0);
-- A pending mass-download job JOB1 holding one batch of account 1.
INSERT INTO Groupname (group_id, Groupname, status) VALUES (1, 'JOB1', 1);
INSERT INTO Unattended_Groups (Unattended_GroupID, Group_ID, state, PC_Initiated, Submit_DateTime, Start_DateTime, End_DateTime,
  Retry_Count, User_ID) VALUES (1, 1, 0, 0, NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 1);
INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number,
  Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode, group_id, unattended_Group_ID) VALUES
  (4, 1, 1, 1, 0, '5551234', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 0, 0, 1, 1);
INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence, command, command_text, [partition], string_parameter,
  results_status, results_text_message, results_success, results_DateTime) VALUES
  (1, 1, 'UPLOAD', 'Upload', 1, NULL, 0, NULL, 0, NULL),
  (2, 1, 'UPLOAD', 'Upload', 1, NULL, 0, 'Upload complete', 1, NOW() - INTERVAL 22 HOUR);
INSERT INTO Unattended_Log (Panel_ID, Date_Time, New_Panel) VALUES (1, NOW() - INTERVAL 2 HOUR, 1);
-- Mass-download window (FrmMDL, frmUBCommands, frmGDelog): account 21 with a last communication in the Assign tab's
-- default search range (two days back to one ahead); a command and an activity-log entry of JOB1's batch 4 (Status >
-- More Info > Activity Log); a deleted job JOB21 holding its panel-type account (*00021, status 3) with the panel's
-- change history and a finished batch with its command and error (Tools > Restore/Purge Mass Download Jobs > Purge).
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload, last_upload, last_download) VALUES
  (21, 10, 'e20001.mdb', '5553456', 0, NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 10 DAY), (22, 10, 'E20001.mdb', NULL, 0, NULL, NULL);
INSERT INTO panel_e2 (panel_id) VALUES (21), (22);
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable) VALUES
  (21, 21, 'A01001', '3456', 1, '', 'Green', 'Paul', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0),
  (22, 22, '*00021', '0001', 3, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 21, 0);
INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence, command, command_text, [partition], results_success) VALUES
  (4, 1, 'DOWNLOAD', 'Download', 1, 0);
INSERT INTO Unattended_Errors (Batch_ID, Account_ID, Error_text, Date_Time) VALUES (4, 1, 'Dialing 5551234', NOW() - INTERVAL 1 HOUR);
INSERT INTO Groupname (group_id, Groupname, status) VALUES (21, 'JOB21', 0);
INSERT INTO Unattended_Groups (Unattended_GroupID, Group_ID, state, PC_Initiated, Submit_DateTime, Start_DateTime, End_DateTime,
  Retry_Count, User_ID) VALUES (21, 21, 3, 0, NOW() - INTERVAL 30 DAY, NOW() - INTERVAL 30 DAY, NOW() - INTERVAL 25 DAY, 0, 1);
INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number,
  Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode, group_id, unattended_Group_ID) VALUES
  (21, 22, 1, 1, 0, '-', NOW() - INTERVAL 30 DAY, NOW() - INTERVAL 30 DAY, NOW() - INTERVAL 25 DAY, 0, 3, 0, 21, 21);
INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence, command, command_text, [partition], results_success) VALUES
  (21, 1, 'DOWNLOAD', 'Download', 1, 1);
INSERT INTO Unattended_Errors (Batch_ID, Account_ID, Error_text, Date_Time) VALUES (21, 22, 'Download complete', NOW() - INTERVAL 29 DAY);
INSERT INTO panel_changes_header (change_header_id, panel_id, user_id, date_time) VALUES (21, 22, 1, NOW() - INTERVAL 30 DAY);
INSERT INTO panel_changes_detail (change_header_id, global_feature_id, feature_index, old_value, new_value) VALUES (21, 1, 1, '0', '1');
-- The viewer (016), in its default date range: a pending job of an account on each revision of Panel-Three (All revs),
-- a pending TCP/IP job (phone '-', PC initiated), a failed job with its command (partition 2) and activity entries,
-- and more unsolicited uploads than one page of the viewer's grid holds (1024 rows).
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (16, 160, 'e20001.mdb', '5551600', 0),
  (17, 161, 'e20001.mdb', '5551700', 0);
INSERT INTO panel_e2 (panel_id) VALUES (16), (17);
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable)
  VALUES (16, 16, 'A01001', '1600', 1, '', 'Green', 'Paul', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0),
  (17, 17, 'A01001', '1700', 1, '', 'White', 'Rose', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number,
  Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, Last_Attempt_DateTime, state, mode) VALUES
  (160, 16, 1, 1, 0, '5551600', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, NULL, 0, 0),
  (161, 17, 1, 1, 0, '5551700', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, NULL, 0, 0),
  (162, 3, 1, 1, 1, '-', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, NULL, 0, 0),
  (163, 2, 1, 1, 0, '5555678', NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 2 HOUR, 4, NOW() - INTERVAL 3 HOUR, 4, 0);
INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence, command, command_text, [partition], string_parameter,
  results_status, results_text_message, results_success, results_DateTime) VALUES
  (163, 1, 'DOWNLOAD', 'Download', 2, NULL, 0, 'No answer', 0, NOW() - INTERVAL 3 HOUR);
INSERT INTO Unattended_Errors (Batch_ID, Account_ID, Error_text, Date_Time) VALUES (1, 1, 'Dialing 5551234', NOW() - INTERVAL 30 MINUTE),
  (163, 2, 'No answer from 5555678', NOW() - INTERVAL 3 HOUR);
INSERT INTO Unattended_Log (Panel_ID, Date_Time, New_Panel) SELECT 3, NOW() - INTERVAL seq MINUTE, 0 FROM seq_1_to_1030;
-- Jobs of the customers, tools and templates screens: a deleted customer (Tools > Restore/Purge Customer) with its
-- panel's history, event log and unattended log, and history and event logs of customer 1 (Tools > Purge History,
-- Purge Event Logs for one account), old and new.
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (4, 10, 'e20001.mdb', '5554567', 0);
INSERT INTO panel_e2 (panel_id) VALUES (4);
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable)
  VALUES (4, 4, 'A01001', '4567', 0, '', 'Black', 'Anna', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
INSERT INTO panel_changes_header (change_header_id, panel_id, user_id, date_time, [date]) VALUES
  (1, 4, 1, NOW() - INTERVAL 2 DAY, NOW() - INTERVAL 2 DAY), (2, 1, 1, NOW() - INTERVAL 2 YEAR, NOW() - INTERVAL 2 YEAR),
  (3, 1, 1, NOW() - INTERVAL 1 DAY, NOW() - INTERVAL 1 DAY);
INSERT INTO panel_changes_detail (change_header_id, global_feature_id, feature_index, old_value, new_value) VALUES
  (1, 1, 1, 'a', 'b'), (2, 1, 1, 'a', 'b'), (3, 1, 1, 'b', 'c');
INSERT INTO Log_Header (Log_Header_id, panel_id, Last_Modified_Date) VALUES (1, 4, NOW() - INTERVAL 2 DAY),
  (2, 1, NOW() - INTERVAL 2 YEAR), (3, 1, NOW() - INTERVAL 1 DAY);
INSERT INTO Log_Event_Detail (Log_Header_id, Date_Time, Data) VALUES (1, NOW() - INTERVAL 2 DAY, 'event'),
  (2, NOW() - INTERVAL 2 YEAR, 'event'), (3, NOW() - INTERVAL 1 DAY, 'event');
INSERT INTO Log_Alarm_detail (Log_Header_id, Date_Time, Data) VALUES (1, NOW() - INTERVAL 2 DAY, 'alarm'),
  (2, NOW() - INTERVAL 2 YEAR, 'alarm'), (3, NOW() - INTERVAL 1 DAY, 'alarm');
INSERT INTO Unattended_Log (Panel_ID, Date_Time, New_Panel) VALUES (4, NOW() - INTERVAL 2 DAY, 0);
-- Activity log rows of this machine's port COM_1 (Reports > Activity Log Details), in the report's default date range.
INSERT INTO Unattended_Errors (Batch_ID, Account_ID, Error_text, Date_Time, routine, severity, MediaID, HostName) VALUES
  (1, 1, 'Dialing 5551234', NOW() - INTERVAL 3 HOUR, 'Dial', 0, '1', 'STATION1'),
  (1, 1, 'Connected', NOW() - INTERVAL 3 HOUR + INTERVAL 20 SECOND, 'Dial', 0, '1', 'STATION1'),
  (1, 1, 'Upload complete', NOW() - INTERVAL 3 HOUR + INTERVAL 90 SECOND, 'Upload', 0, '1', 'STATION1');
-- A job of account 2 not completed at its first attempt (Reports > Unattended Job Reports), retried two hours ago.
INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number,
  Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, Last_Attempt_DateTime, state, mode) VALUES
  (5, 2, 1, 1, 0, '5555678', NOW() - INTERVAL 4 HOUR, NOW() - INTERVAL 4 HOUR, NOW() + INTERVAL 5 DAY, 2, NOW() - INTERVAL 2 HOUR, 9, 0);
-- Reports > Accounts Information (012 FrmReports.CsidPhoneReports.vb:155) lists the panels with a MAC address on the network panel
-- names 555-569: a deleted customer on Panel 565-Rev 1 (revision 40) with its MAC address and stored image, and an
-- active customer on Panel 555-Rev 1 (revision 30), whose revision the other reports list too.
INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload, NetworkDeviceMACAddr) VALUES
  (30, 30, 'e20001.mdb', '5553000', 0, NULL), (40, 40, 'e20001.mdb', '5554000', 0, '001122334455');
INSERT INTO panel_e2 (panel_id, E2_New_LongBinary) VALUES (30, NULL), (40, REPEAT(X'00', 512));
INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name,
  first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable) VALUES
  (30, 30, 'A01001', '3000', 1, '', 'Gray', 'Tom', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0),
  (40, 40, 'A01001', '4000', 0, '', 'Stone', 'Ella', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0);
