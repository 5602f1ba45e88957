-- The plainest product rows: two active companies (one the child of the other) and an inactive one, panel names with
-- their revisions, their features, choices and words, CID codes, a release and the security options. A revision's text
-- is "<panel name>-<revision>": 012's and 016's All Revisions and 014's and 016's panel name cut it at the dash.
INSERT INTO Companies VALUES (1, 'Company One', NULL, -1, 0), (2, 'Company Two', 1, -1, 0), (5, 'Company Five', NULL, 0, 0);
-- The Piranha product, as 012 Frmcustomer.PiranhaControls.vb:62 (company 1002) and 014 SubscriberDetail.vb:2225 (revision 905) take it.
-- An IP device: its tcp_ip_value shows 014's network frame (frmCustomerAdd.ControlUpdates.vb:100), which holds the site's IP address.
-- It is 32-bit (UI feature 40001): 012's Customers Detail, Modify and View Log open a site only past that check.
INSERT INTO Companies VALUES (1002, 'Piranha', NULL, -1, 0);
INSERT INTO panel_names VALUES (1002, 'Piranha', 1002, 1002, 'Piranha.exe', 512, NULL, 256);
INSERT INTO Panel_type_revision VALUES (905, 1002, NULL, 1, 0, 'Piranha-100', 1, NULL, NULL, 'ECP');
INSERT INTO UI_Features VALUES (31, 905, 10), (40001, 905, 1);
INSERT INTO Releases VALUES ('2.0', '2026-01-01', '1', 'Generic');
-- A Lynx panel (name 76, revision 228, as 012 frmRFJamming.vb:20,27 lists them) with its RF jamming setting (global
-- feature 2064): the first byte of its 16-byte image.
INSERT INTO panel_names VALUES (76, 'Lynx', 1, 76, 'Lynx.exe', 16, NULL, 256);
INSERT INTO Panel_type_revision VALUES (228, 76, NULL, 1, 0, 'Lynx-Rev 1', 1, NULL, NULL, NULL);
INSERT INTO [Global] (Global_Feature_ID, Description, English, Global_group_ID, hide_history) VALUES
  (2064, 'RF Jamming', 'RF Jamming', 3, 0);
INSERT INTO Panel_Features (panel_type_rev_id, global_feature_id, Field_Number, Display_index, Global_group_ID, vb_start,
  vb_type_length, vb_structure, e2_byte_start, e2_nibble_length, e2_nibble_mask, e2_nibble_reverse, e2_nibble_binary,
  e2_nibble_upper, e2_bit_start, e2_bit_length, value_min, value_max, value_invalid, conversion_space, repeat_count,
  nibble_offset, bit_offset, default_value, decode_routine_id) VALUES
  (228, 2064, 1, 1, 3, 0, -2, 0, 1, 2, 15, 0, 1, 1, 0, 0, 0, 255, 256, 0, 1, 0, 0, '0', 1);
INSERT INTO panel_names VALUES (1, 'Panel One', 1, 1, 'Panel1.exe', 512, NULL, 256),
  (2, 'Panel Two', 2, 2, 'Panel2.exe', 1024, NULL, 256);
INSERT INTO Panel_type_revision VALUES (10, 1, NULL, 1, 0, 'Panel One-Rev 1', 1, NULL, NULL, NULL),
  (11, 1, 10, 2, 0, 'Panel One-Rev 2', 1, NULL, NULL, NULL), (20, 2, NULL, 1, 0, 'Panel Two-Rev 1', 2, NULL, NULL, NULL);
-- A panel that migrates and the one it migrates to (names 555 -> 565, as 012 frmGenericMigrate.vb:289 lists them for the
-- Generic release; 555 is the panel name MODULE_CONSTANTS gives ADS_SESCOMSDC4, which Frmcustomer.PiranhaControls.vb:82 lets migrate).
INSERT INTO panel_names VALUES (555, 'Panel 555', 1, 555, 'Panel555.exe', 512, NULL, 256),
  (565, 'Panel 565', 1, 565, 'Panel565.exe', 512, NULL, 256);
INSERT INTO Panel_type_revision VALUES (30, 555, NULL, 1, 0, 'Panel 555-Rev 1', 1, NULL, NULL, NULL),
  (40, 565, NULL, 1, 0, 'Panel 565-Rev 1', 1, NULL, NULL, 'ECP');
-- Panel 565-Rev 1 is the network panel: its tcp_ip_value is one that 014/015/016 name ('ECP'), so a customer on it has a
-- MAC address (Reports > Accounts Information lists those of panels 555-569); it is 32-bit (UI feature 40001), as
-- Customers' Detail opens only those. Its CS phone (global feature 390, 16 characters from byte 1) is what adding an
-- account in a receiver group with a Receiver_CS_Phones row writes into the new panel's image (024 clsSubscriber.AddNew).
INSERT INTO UI_Features VALUES (40001, 40, 1);
INSERT INTO [Global] (Global_Feature_ID, Description, English, Global_group_ID, hide_history) VALUES
  (875, 'Account Number', 'Account Number', 1, 0), (605, 'Phone Number', 'Phone Number', 1, 0),
  (100, 'Zone 1 Description', 'Zone 1 Description', 2, 0), (392, 'Panel Family', 'Panel Family', 3, -1),
  (390, 'CS Phone', 'CS Phone', 1, 0);
INSERT INTO Panel_Features (panel_type_rev_id, global_feature_id, Field_Number, Display_index, Global_group_ID, vb_start,
  vb_type_length, vb_structure, e2_byte_start, e2_nibble_length, e2_nibble_mask, e2_nibble_reverse, e2_nibble_binary,
  e2_nibble_upper, e2_bit_start, e2_bit_length, value_min, value_max, value_invalid, conversion_space, repeat_count,
  nibble_offset, bit_offset, default_value, decode_routine_id) VALUES
  (10, 875, 1, 1, 1, 0, 4, 0, 1, 4, 15, 0, 0, 1, 0, 0, 0, 15, 15, 0, 1, 0, 0, '0000', 1),
  (10, 100, 2, 2, 2, 4, 16, 0, 9, 0, 0, 0, 0, 0, 0, 0, 0, 255, 255, 0, 1, 0, 0, '', 1),
  (11, 100, 2, 2, 2, 4, 16, 0, 9, 0, 0, 0, 0, 0, 0, 0, 0, 255, 255, 0, 1, 0, 0, 'ZONE 1', 1),
  (20, 875, 1, 1, 1, 0, 6, 0, 1, 6, 15, 0, 0, 1, 0, 0, 0, 15, 15, 0, 1, 0, 0, '000000', 1),
  (40, 390, 1, 1, 1, 0, 16, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 255, 255, 0, 1, 0, 0, '', 1);
INSERT INTO non_e2_panel_features VALUES (10, 605, ''), (20, 605, '');
INSERT INTO Feature_choices VALUES (1, 392, 1, NULL, NULL, '10;11'), (2, 392, 2, NULL, NULL, '20');
INSERT INTO words VALUES (1, 'FRONT', 1, 1, 1), (1, 'BACK', 2, 2, 2), (1, 'DOOR', 3, 3, 3), (2, 'FRONT', 1, 1, 1),
  (47, 'FRONT', 1, 1, 1), (53, 'FRONT', 1, 1, 1);
INSERT INTO CID_Codes VALUES ('110', 'Fire', 'Fire'), ('120', 'Panic', 'Panic'), ('130', 'Burglary', 'Burglary');
INSERT INTO StateData VALUES (10, 14, 0), (20, 51, 1);
INSERT INTO Decode_Routines VALUES (1, 'None');
INSERT INTO Comm_Product_Specs VALUES (10, 3, '0'), (20, 3, '1');
INSERT INTO Preferences VALUES (1, 'Customer list order', '0'), (2, 'Customer search text', ''), (3, 'Customer grid layout', ''),
  (4, 'Customer receiver group', ''), (5, 'Save and use layout', '0'), (6, 'Unsolicited grid layout', ''), (7, 'Job grid layout', '');
INSERT INTO UI_Features VALUES (31, 10, 4), (31, 11, 4), (31, 20, 6), (40001, 10, 0), (40001, 11, 0), (40001, 20, 1);
-- The duress status screen lists panels with UI feature 60030 (012 FrmDuressStatus.vb:476): Panel Two-Rev 1.
INSERT INTO UI_Features VALUES (60030, 20, 1);
-- Option ids as 005 ImportExportOperator maps them to slots: 1-11, then 13 on (12 is not used).
INSERT INTO Global_Security_Options (Global_Options_Id, Description, [Default])
  SELECT seq, CONCAT('Security option ', seq), 0 FROM seq_1_to_29 WHERE seq <> 12;
-- The viewer (016): a panel name with a dash and two revisions. Its search by panel type with All revs takes every
-- revision whose list text shares the text up to the dash (016 FrmCustomer.SearchQuery.vb:148).
INSERT INTO panel_names VALUES (16, 'Panel-Three', 1, 16, 'Panel3.exe', 512, NULL, 256);
INSERT INTO Panel_type_revision VALUES (160, 16, NULL, 1, 0, 'Panel-Three-Rev 1', 1, NULL, NULL, NULL),
  (161, 16, 160, 2, 0, 'Panel-Three-Rev 2', 1, NULL, NULL, NULL);
-- A Focus panel type (UI feature 50014), which Reports > Users > Focus panels lists before it generates.
INSERT INTO panel_names VALUES (50, 'Focus Panel', 1, 50, 'Focus.exe', 512, NULL, 256);
INSERT INTO Panel_type_revision VALUES (50, 50, NULL, 1, 0, 'Focus Panel-Rev 1', 1, NULL, NULL, NULL);
INSERT INTO UI_Features VALUES (50014, 50, 1);
